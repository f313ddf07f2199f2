''' <summary>
''' Message helpers of the Microsoft 365 e-mail converters: addresses and dates for the preview, and
''' saving a message to a file.
''' </summary>
Public Module mGemBoxEmail

    ''' <summary>The Cc addresses, plain ("a@x.com; b@y.com").</summary>
    Public Function GetCCOfMessagePlain(ByVal objMessage As GemBox.Email.MailMessage) As String
10:     On Error GoTo L0
20:     Return String.Join("; ", objMessage.Cc.Select(Function(a) a.Address))
L0:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGemBoxEmail.GetCCOfMessagePlain")
    End Function

    ''' <summary>The sent date as the user's culture writes it, e.g. "3/2/2026 10:00 AM".</summary>
    Public Function GetDateSent(ByVal dteSent As Date) As String
10:     On Error GoTo L0
20:     If dteSent = Date.MinValue Then Return ""
30:     Return dteSent.ToString("g")
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGemBoxEmail.GetDateSent")
    End Function

    ''' <summary>Saves the message to the file; the format follows the extension (.msg, .eml).</summary>
    Public Sub SaveToMsgFromMessage(ByVal objMessage As GemBox.Email.MailMessage, ByVal strFile As String)
10:     On Error GoTo L0
20:     objMessage.Save(strFile)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGemBoxEmail.SaveToMsgFromMessage")
    End Sub

End Module

''' <summary>File names derived from a message.</summary>
Public Module mDeriveNameFromOutlookItem

    ''' <summary>
    ''' The subject as a file name: characters a file name cannot hold become "_", at most 200
    ''' characters; "(no subject)" when it is empty.
    ''' </summary>
    Public Function GetDefaultNameForDocument(ByVal ouiItem As GemBox.Email.MailMessage) As String
10:     On Error GoTo L0
20:     Dim strName As String = Trim(ouiItem.Subject & "")
30:     If strName = "" Then strName = "(no subject)"
40:     For Each c As Char In Path.GetInvalidFileNameChars().Concat({"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c})
50:         strName = strName.Replace(c, "_"c)
60:     Next
70:     If Len(strName) > 200 Then strName = Left(strName, 200)
80:     Return strName
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mDeriveNameFromOutlookItem.GetDefaultNameForDocument")
    End Function

End Module
