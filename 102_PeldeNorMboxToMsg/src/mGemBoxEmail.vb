Imports GemBox.Email

''' <summary>
''' Header texts of a GemBox message for the list and the preview of MBOX to MSG Converter (after
''' the IMAP to EML Converter's mGemBoxEmail).
''' </summary>
Public Module mGemBoxEmail

    Public Function GetFromOfMessage(message As MailMessage, Optional blnHtml As Boolean = False) As String
        '===============================================================================
        'GetFromOfMessage
        'Purpose: Get Email From from message

        'Inputs: message = new message
        'Outputs: msgFrom string
        '===============================================================================
10:     On Error GoTo L0

20:     Dim msgFrom As String = ""

30:     If message.From Is Nothing Then Exit Function
40:     If message.From.Count = 0 Then Exit Function

50:     If message.From.Count > 0 Then
60:         msgFrom = CStr(message.From.Item(0).ToString)

70:         msgFrom = msgFrom.Replace("<nobody@nowhere.invalid>", "")
80:         msgFrom = msgFrom.Replace("<nobody1@nowhere.invalid>", "")
90:         msgFrom = msgFrom.Replace("<nobody2@nowhere.invalid>", "")

100:        If blnHtml Then
110:            msgFrom = msgFrom.Replace("<", " &lt;").Replace(">", "&gt;")
120:        End If
130:    End If

140:    Return msgFrom

' Errors here are cleared without being reported, and Nothing is returned.
L0:
        Err.Clear()
        Exit Function
    End Function

    ''' <summary>
    ''' Addresses are joined with "; ", and no Cc gives "". After an error the function returns
    ''' Nothing.
    ''' </summary>
    Public Function GetCCOfMessage(message As MailMessage) As String
        '===============================================================================
        'GetCCOfMessage
        'Purpose: Get Email CC from message

        'Inputs: message = new message
        'Outputs: mReturn = cc string
        '===============================================================================
10:     On Error GoTo L0

20:     Dim mReturn As String = ""

30:     If message.Cc.Count > 0 Then
40:         For Each recipient As MailAddress In message.Cc
50:             If mReturn = "" Then
60:                 mReturn = recipient.ToString
70:             Else
80:                 mReturn = mReturn & "; " & recipient.ToString
90:             End If
100:        Next
110:    End If

150:    Return mReturn

L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBox.GetCCOfMessage")
    End Function

    ''' <summary>
    ''' Joined the same way as GetCCOfMessage.
    ''' </summary>
    Public Function GetToOfMessage(message As MailMessage) As String
        '===============================================================================
        'GetToOfMessage
        'Purpose: Get Email To from message

        'Inputs: message = new message
        'Outputs: mReturn = to string
        '===============================================================================
10:     On Error GoTo L0

20:     Dim mReturn As String = ""

30:     If message.To.Count > 0 Then
40:         For Each recipient As MailAddress In message.To
50:             If mReturn = "" Then
60:                 mReturn = recipient.ToString
70:             Else
80:                 mReturn = mReturn & "; " & recipient.ToString
90:             End If
100:        Next
110:    End If

120:    Return mReturn

L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBox.GetToOfMessage")
    End Function

    ''' <summary>The message's date as local time text, e.g. "Monday, 4 Mar 2024 10:00 AM".</summary>
    Public Function GetDateSent(message As MailMessage) As String
        On Error Resume Next
        GetDateSent = message.Date.ToLocalTime().ToString("dddd, d MMM yyyy hh:mm tt")
        Err.Clear()
    End Function

    ''' <summary>The file name a single save proposes: the message's date and subject, valid on disk.</summary>
    Public Function GetDefaultNameForDocument(message As MailMessage) As String
        On Error Resume Next
        GetDefaultNameForDocument = GetValidWindowsFileName(Format(message.Date, "yyyy-MM-dd") & " " & Trim(message.Subject))
        Err.Clear()
    End Function
End Module
