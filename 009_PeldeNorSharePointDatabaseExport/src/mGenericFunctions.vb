Public Module mGenericFunctions

    ''' <summary>
    ''' "http://site/sub/" gives "http://site/sub"; a path without a closing slash or backslash is
    ''' returned as it is.
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
10:     On Error GoTo PROC_ERR
20:     strPath = Trim(strPath & "")
30:     Do While Len(strPath) > 0 AndAlso (Right(strPath, 1) = "/" Or Right(strPath, 1) = "\")
40:         strPath = Left(strPath, Len(strPath) - 1)
50:     Loop
60:     Return strPath
PROC_ERR:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGenericFunctions.fncClearEndSlash")
        Return strPath
    End Function

    ''' <summary>
    ''' True when strValue reads as a GUID, with or without braces.
    ''' </summary>
    Public Function IsGUID(ByVal strValue As String) As Boolean
        Dim g As Guid
        Return Guid.TryParse(Trim(strValue & ""), g)
    End Function

End Module
