''' <summary>
''' Files the publisher writes for the add-in.
''' </summary>
Public Module mFileHandling

    ''' <summary>
    ''' A new, unused file name in the temporary folder (the file is not created).
    ''' </summary>
    Public Function GetTempFullFilePath(Optional ByVal strExtension As String = ".txt") As String
10:     On Error GoTo L0
20:     Return System.IO.Path.Combine(System.IO.Path.GetTempPath(), "PeldeNorSPP_" & Guid.NewGuid.ToString("N") & strExtension)
L0:
30:     Call subGlobalErrorHandler(Err, Erl(), "FileHandling.GetTempFullFilePath")
        Return ""
    End Function

End Module
