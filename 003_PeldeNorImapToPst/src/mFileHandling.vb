''' <summary>
''' Path and tree helpers of the PST export.
''' </summary>
Public Module mFileHandling

    Public Function fncClearEndSlash(ByVal strPath As String) As String
        'Purpose : To reture a path with or without a slash
        'and escape for unwanted errors
        On Error Resume Next


        'No user editable variables in the function----------------
        Dim strFolder As String
        strFolder = ""
        'End of No user editable variables in the function--------

        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            ' Removes only one trailing slash: "C:\a\\" gives "C:\a\". An empty string stays
            ' empty.
            strFolder = Left(strPath, Len(strPath) - 1)
        Else
            strFolder = strPath
        End If

        Return strFolder
        Err.Clear()
    End Function

    Public Function GetFolderNameFromPath(ByVal strFolderPathTemp As String) As String
            'Purpose : Get folder name from path
            'No user editable variables in the function----------------

            On Error Resume Next
            Dim strFolderPath As String
            Dim lngPlace As Long
            strFolderPath = fncClearEndSlash(strFolderPathTemp)
            ' Works on the path with any trailing slash removed: "C:\a\b\" gives "b"; with no
            ' backslash the whole string is returned.
            ' Either separator ends the parent part, so "/mail/Inbox" and "[Gmail]/Sent Mail" work too.
            lngPlace = Math.Max(InStrRev(strFolderPath, "\"), InStrRev(strFolderPath, "/"))
            strFolderPath = Microsoft.VisualBasic.Right(strFolderPath, Len(strFolderPath) - lngPlace)
            Err.Clear()
            GetFolderNameFromPath = strFolderPath

        End Function

    ''' <summary>
    ''' Either slash ends the name; input without any slash comes back whole.
    ''' </summary>
    Public Function fncGetFileName(ByVal strFullPath As String) As String
        '<-------------------------------------------------------------->
        'Purpose : To return the file name from the full path
        '<-------------------------------------------------------------->
        On Error GoTo L0

        'No user editable variables in the function----------------
        Dim i As Integer
        Dim strName As String

        strName = strFullPath
        For i = Len(strFullPath) To 1 Step -1
            If Mid(strFullPath, i, 1) = "\" Or Mid(strFullPath, i, 1) = "/" Then
                strName = Microsoft.VisualBasic.Mid(strFullPath, i + 1)
                Exit For
            End If
        Next
        fncGetFileName = strName
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.fncGetFileName")
    End Function

    ''' <summary>
    ''' A selected PST folder node shows the "selectedfolder" image; other nodes keep theirs.
    ''' </summary>
    Public Sub setSelectedNodeImagePst(ByVal objNode As TreeNode)
10:     On Error GoTo Err_Handler
20:     If objNode.ImageKey = "folder" Then
30:         objNode.SelectedImageKey = "selectedfolder"
40:     Else
50:         objNode.SelectedImageKey = objNode.ImageKey
60:     End If
70:     Exit Sub
Err_Handler:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.setSelectedNodeImagePst")
    End Sub

End Module
