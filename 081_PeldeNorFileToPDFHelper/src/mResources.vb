''' <summary>
''' Returns the text of a named embedded resource. Only "LANG", in any letter case, maps to a
''' resource; any other ID yields "".
''' </summary>
Public Module mResources
    Public Function ExtractResourceTextContent(strRescID As String) As String
10:     Dim strContent As String = ""

20:     On Error GoTo errHandler

30:     Select Case UCase(strRescID)
            Case "LANG"
40:             strContent = My.Resources.DEO.ToString
        End Select

60:     Return strContent

errHandler:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mResources.ExtractResourceTextContent")
    End Function
End Module
