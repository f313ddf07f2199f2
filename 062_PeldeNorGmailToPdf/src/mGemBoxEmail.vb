Imports GemBox.Email

''' <summary>
''' Message saving of the Gmail to PDF Converter, as the IMAP to EML Converter's mGemBoxEmail does it
''' (the format follows the file's extension: .eml, or .msg for the PST export's temporary files).
''' </summary>
Public Module mGemBoxEmail

    ''' <summary>
    ''' A Nothing message writes no file and raises no error. Failures pass the output path to
    ''' subGlobalErrorHandler.
    ''' </summary>
    Public Sub SaveToMsgFromMessage(Message As GemBox.Email.MailMessage, PdfFile As String)
        '===============================================================================
        'SaveToMsgFromMessage
        'Purpose: Save the message to the given output file
        '===============================================================================
10:     On Error GoTo L0

20:     If Not Message Is Nothing Then
30:         Message.Save(PdfFile)

40:     End If

50:     Exit Sub

L0:
60:     subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & "output file = " & PdfFile, Err.Number, Erl, "mMain.SaveToMsgFromMessage")
    End Sub

End Module
