' Saves a GemBox.Email message as an .eml file and does nothing when the path is empty or the
' message is Nothing. ReplyTo addresses are removed from the passed message itself before saving,
' and save errors are skipped and cleared.
Imports System.IO
Imports GemBox.Email
Imports GemBox.Email.Mime
Imports GemBox.Email.Imap
Imports GemBox.Email.Pop3

Public Module mGemBoxEmail

    'TO SAVE AN EMAIL MESSAGE AS .EML FILE
    Public Sub SaveToEmlFromMessage(ByVal Message As GemBox.Email.MailMessage, ByVal EmlFile As String)

10:     On Error GoTo ErrorHandling

20:     If EmlFile <> "" Then
30:         If Message IsNot Nothing Then
40:             On Error Resume Next
50:             If Message.ReplyTo.Count > 0 Then
60:                 Message.ReplyTo.Clear()
70:             End If
80:             Message.Save(EmlFile, MailMessageFormat.Eml)
90:             Err.Clear()
100:        End If
110:    End If

120:    Exit Sub

ErrorHandling:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGemBoxEmail.SaveToEmlFromMessage")

    End Sub

End Module
