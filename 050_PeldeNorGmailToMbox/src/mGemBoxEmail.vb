''' <summary>
''' Message helpers of the MBOX export (temporary EML files and the sender split).
''' </summary>
Public Module mGemBoxEmail

    ''' <summary>
    ''' Writes the message as an EML file. Reply-To is dropped first. An empty path or Nothing does
    ''' nothing; a failed save leaves no file, which the callers test for.
    ''' </summary>
    Public Sub SaveToEmlFromMessage(ByVal Message As GemBox.Email.MailMessage, ByVal EmlFile As String)

10:     On Error GoTo ErrorHandling

20:     If EmlFile <> "" Then
30:         If Message IsNot Nothing Then
40:             On Error Resume Next
50:             If Message.ReplyTo.Count > 0 Then
60:                 Message.ReplyTo.Clear()
70:             End If
80:             Message.Save(EmlFile, GemBox.Email.MailMessageFormat.Eml)
90:             Err.Clear()
100:        End If
110:    End If

120:    Exit Sub

ErrorHandling:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGemBoxEmail.SaveToEmlFromMessage")

    End Sub

    ''' <summary>
    ''' The plain address of the first From mailbox, lower-cased ("Ann &lt;Ann@X.com&gt;" gives
    ''' "ann@x.com"); "" when there is none. It names the sender's MBOX file in the sender split.
    ''' </summary>
    Public Function GetFromPlainAddressFromMessage(ByVal Message As GemBox.Email.MailMessage) As String
10:     On Error GoTo ErrorHandling
20:     If Message Is Nothing Then Return ""
30:     If Message.From.Count = 0 Then Return ""
40:     Return LCase(Trim(Message.From(0).Address & ""))
ErrorHandling:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGemBoxEmail.GetFromPlainAddressFromMessage")
    End Function

End Module
