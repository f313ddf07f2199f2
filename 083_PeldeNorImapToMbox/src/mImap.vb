''' <summary>
''' IMAP folder-name helpers of the connector. Servers separate folder levels with "/" (dovecot,
''' Gmail) or "." (Courier and others); the last one of either splits a path.
''' </summary>
Public Module mImap

    Private Function GetLastSeparatorPos(ByVal strImapFolderPath As String) As Integer
        Return Math.Max(InStrRev(strImapFolderPath, "/"), InStrRev(strImapFolderPath, "."))
    End Function

    ''' <summary>
    ''' The last part of an IMAP folder path: "Work/2020" gives "2020", "INBOX" stays.
    ''' </summary>
    Public Function GetImapDisplayFolderNameOnly(ByVal strImapFolderPath As String) As String
10:     On Error GoTo Err_Handler
20:     Dim intPlace As Integer = GetLastSeparatorPos(strImapFolderPath)
30:     If intPlace = 0 Then Return strImapFolderPath
40:     Return Mid(strImapFolderPath, intPlace + 1)
Err_Handler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mImap.GetImapDisplayFolderNameOnly")
    End Function

    ''' <summary>
    ''' The parent path of an IMAP folder: "Work/2020/Q1" gives "Work/2020"; a top folder gives "".
    ''' </summary>
    Public Function getImapParentFolderPath(ByVal strImapFolderPath As String) As String
10:     On Error GoTo Err_Handler
20:     Dim intPlace As Integer = GetLastSeparatorPos(strImapFolderPath)
30:     If intPlace = 0 Then Return ""
40:     Return Left(strImapFolderPath, intPlace - 1)
Err_Handler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mImap.getImapParentFolderPath")
    End Function

End Module
