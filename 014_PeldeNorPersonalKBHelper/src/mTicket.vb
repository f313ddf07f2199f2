' Converts HTML to plain text and manages knowledge-base article numbers and their subject tags.
' The numbering functions read the latest id through objTeamSettings.LoadLatestKBId. They write
' the counter back by setting intKBCount and saving only the CounterSettings section, so
' objTeamSettings must be set first. GetKBSubjectWithID and StripExistingIDFromSubject handle the
' bracketed [KB-n] tag in subjects.
Imports System.Text.RegularExpressions

Public Module mTicket
    ''' <summary>
    ''' Drops head and script blocks, matching non-greedily, case-insensitively and across lines. It
    ''' then decodes a fixed list of entities and strips every remaining &lt;...&gt; tag.
    ''' </summary>
    Public Function HTMLToText(ByVal HTMLCode As String) As String
            ' Remove new lines and extra spaces.
            HTMLCode = HTMLCode.Replace("\n", " ")
            HTMLCode = HTMLCode.Replace("\t", " ")
            HTMLCode = Regex.Replace(HTMLCode, "\\s+", "  ")

            ' Remove the header.
            HTMLCode = Regex.Replace(HTMLCode, "<head.*?</head>", "",
                                     RegexOptions.IgnoreCase Or RegexOptions.Singleline)

            ' Remove all SCRIPT tags.
            HTMLCode = Regex.Replace(HTMLCode, "<script.*?</script>", "",
                                     RegexOptions.IgnoreCase Or RegexOptions.Singleline)

            ' Replace special characters.
            Dim theText As New System.Text.StringBuilder(HTMLCode)
            ' Entities and replacements pair by index, so both arrays must keep the same length
            ' and order.
            Dim strEntities() As String = {"&nbsp;", "&amp;", "&quot;", "&lt;",
                                     "&gt;", "&reg;", "&copy;", "&bull;",
                                     "&trade;"}
            Dim strReplacements() As String = {" ", "&", """", "<", ">", "Â®", "Â©",
                                       "â€¢", "â„¢"}
            Dim i As Integer
            ' Replacements run in array order. Because &amp; is decoded before &lt;, the text
            ' "&amp;lt;" ends up as "<".
            For i = 0 To strEntities.Length - 1
                ' Decoding runs before tag stripping, so "&lt;b&gt;" becomes "<b>" and is then
                ' removed as a tag.
                theText.Replace(strEntities(i), strReplacements(i))
            Next i

            ' Insert line breaks before <br> and <p> tags.
            theText.Replace("<br>", "\n<br>")
            theText.Replace("<br ", "\n<br ")
            theText.Replace("<p ", "\n<p ")

            ' Remove all remaining tags.
            Return Regex.Replace(theText.ToString(), "<[^>]*>", "")
    End Function

    ''' <summary>
    ''' Hands out the next id: a stored latest id of 41 gives 42, while 0 or less seeds from 1000
    ''' and gives 1001. Either way the new id is saved as the counter.
    ''' </summary>
    Public Function GetNewKBID() As Integer
10:     Dim intNumber As Integer = 0
20:     Dim intNewNumber As Integer = 0

30:     On Error GoTo L0

50:     intNumber = objTeamSettings.LoadLatestKBId()

60:     If intNumber > 0 Then
70:         intNewNumber = subSaveArticleID(intNumber)
80:     Else
90:         intNewNumber = subSaveArticleID(1000)
100:    End If

120:    Return intNewNumber
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "SettingsData.GetNewKBID", "")
    End Function

    ''' <summary>
    ''' Adds one and persists the result before returning it, so the saved count equals the id just
    ''' handed out.
    ''' </summary>
    Private Function subSaveArticleID(ByVal CurrentArticleID As Integer) As Integer
10:     On Error GoTo L0

20:     Dim intNewID As Integer = 0

30:     intNewID = CurrentArticleID + 1
40:     objTeamSettings.intKBCount = intNewID
50:     objTeamSettings.SaveSettingsToRegistry(eAdminSections.CounterSettings)

60:     Return intNewID
L0:
80:     Call subGlobalErrorHandler(Err, Erl, "SettingsData.subSaveArticleID", "")
    End Function

    ''' <summary>
    ''' Reads the latest id without incrementing or saving, unlike GetNewKBID.
    ''' </summary>
    Public Function GetCurrentKBCounter() As Integer
10:     On Error GoTo L0
20:     Dim intCurrentNumber As Integer = -1

30:     On Error GoTo L0

40:     intCurrentNumber = objTeamSettings.LoadLatestKBId()
50:     Return intCurrentNumber
L0:
70:     Call subGlobalErrorHandler(Err, Erl, "SettingsData.GetCurrentKBCounter", "")
    End Function

    ''' <summary>
    ''' Writes the given value straight to the counter with no increment and saves the
    ''' CounterSettings section.
    ''' </summary>
    Public Function ResetKBIDCount(ByVal CurrentTicketID As Integer) As Boolean
10:     Dim intNewID As Integer = 0
        Dim booExecuteSuccessfull As Boolean = True

20:     On Error GoTo L0

40:     intNewID = CurrentTicketID
60:     objTeamSettings.intKBCount = intNewID
80:     objTeamSettings.SaveSettingsToRegistry(eAdminSections.CounterSettings)

        Return booExecuteSuccessfull
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "SettingsData.ResetKBIDCount", "")
    End Function

    ''' <summary>
    ''' With ID 42 and subject "Printer", gives "[KB-42] Printer" when intIDPlacement is 0 and
    ''' "Printer [KB-42]" for any other value.
    ''' </summary>
    Public Function GetKBSubjectWithID(ByVal ID As Integer, ByVal strSubject As String) As String
10:     On Error GoTo L0
20:     Dim strNewSubject As String = StripExistingIDFromSubject(strSubject)
30:     If objTeamSettings.intIDPlacement = 0 Then
40:         strNewSubject = "[KB-" & ID & "] " & strSubject
50:     Else
60:         strNewSubject = strSubject & " [KB-" & ID & "]"
70:     End If
80:     Return strNewSubject
L0:
100:    Call subGlobalErrorHandler(Err, Erl, "GetKBSubjectWithID", "")
    End Function

    ''' <summary>
    ''' Looks only at the first '[' and the first ']' after it, removes every copy of that bracket
    ''' pair and trims the ends, so "Re: [KB-7] Printer" becomes "Re:  Printer" with the inner
    ''' double space kept. With padded text such as "[ KB-7 ]", the trimmed inner text no longer
    ''' matches and the subject is only trimmed. Runtime errors are skipped and cleared.
    ''' </summary>
    Public Function StripExistingIDFromSubject(ByVal strSubject As String) As String
10:     Dim intPosition1 As Integer
20:     Dim intPosition2 As Integer
30:     Dim strTicketNumber As String

50:     On Error Resume Next

60:     If strSubject <> "" Then
70:         intPosition1 = InStr(1, strSubject, "[", CompareMethod.Binary)
80:         If intPosition1 > 0 Then
90:             intPosition2 = InStr(intPosition1 + 1, strSubject, "]", CompareMethod.Binary)
100:            If intPosition2 > 0 Then
110:                If intPosition2 > intPosition1 Then
120:                    strTicketNumber = Trim(Mid(strSubject, intPosition1 + 1, intPosition2 - intPosition1 - 1))
130:                    strSubject = Trim(Replace(strSubject, "[" & strTicketNumber & "]", ""))
140:                End If
150:            End If
160:        End If
170:    End If

180:    Call Err.Clear()

190:    StripExistingIDFromSubject = strSubject

    End Function

End Module
