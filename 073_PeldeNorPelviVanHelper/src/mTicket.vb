' Converts HTML to plain text, keeps the "KBIDCount" counter and handles bracketed tags in subject
' lines. The counter lives in objTeamSettings.CounterSettings and is persisted to the
' tCounterSettings table. The counter routines reload that section from the database, change the
' value in memory, then save that one field through SaveSingleFieldCounterSettings. Routines with
' an ERROR_HANDLER label pass errors to subGlobalErrorHandler and then return whatever their
' result held at that point.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Public Module mTicket


    ''' <summary>
    ''' Works in fixed stages: line feeds and tabs become spaces, and head and script blocks are
    ''' dropped (non-greedy, case-insensitive, Singleline so a block may span lines). Then listed
    ''' entities are decoded, line feeds go in ahead of break and paragraph tags, and every
    ''' remaining tag is removed.
    ''' </summary>
    Function HTMLToText(ByVal HTMLCode As String) As String

        ' Remove new lines and tabs 
        HTMLCode = HTMLCode.Replace(vbLf, " ") : HTMLCode = HTMLCode.Replace(vbTab, " ")

        ' Remove multiple white spaces from HTML 
        HTMLCode = Regex.Replace(HTMLCode, "\\s+", "  ")

        ' Remove HEAD tag 
        HTMLCode = Regex.Replace(HTMLCode, "<head.*?</head>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        ' Remove any JavaScript 
        HTMLCode = Regex.Replace(HTMLCode, "<script.*?</script>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        ' Replace special characters like &, <, >, " 
        Dim HTMLText As New System.Text.StringBuilder(HTMLCode)

        ' Remove all others. More can be added, see 
        ' http://hotwired.lycos.com/webmonkey/reference/special_characters/ 
        Dim RemoveList As String() = {"&nbsp;", "&amp;", "&quot;", "&lt;", "&gt;", "&reg;", "&copy;", "&bull;", "&trade;"}
        ' Paired by index with RemoveList, so both arrays must keep the same length and order.
        Dim ReplaceList As String() = {" ", "&", """", "<", ">", "Â®", "Â©", "â€¢", "â„¢"}

        Dim i As Integer
        For i = 0 To RemoveList.Length - 1 Step 1
            ' Entities are decoded before the tag strip, so encoded text such as &lt;b&gt; becomes
            ' <b> and is then removed along with the real tags.
            HTMLText.Replace(RemoveList(i), ReplaceList(i))
        Next

        ' The line feeds go in before the tags because the final regex deletes the tags
        ' themselves; StringBuilder.Replace is literal and case-sensitive, so "<BR>" or a bare
        ' "<p>" gets none.
        HTMLText.Replace("<br>", vbLf & "<br>")
        HTMLText.Replace("<br ", vbLf & "<br ")
        HTMLText.Replace("<p ", vbLf & "<p ")

        ' Remove all tags 
        Return Regex.Replace(HTMLText.ToString, "<[^>]*>", "")
    End Function

    ''' <summary>
    ''' A stored 1500 is passed to subSaveArticleID and comes back as 1501; a stored value of zero
    ''' or less seeds from 1000 and yields 1001. Returns 0 when the reload reports False, when the
    ''' save fails, or when an error arrives before the result is set.
    ''' </summary>
    Public Function GetNewKBID() As Integer
        10  : Dim lngCurrentTicketID As Integer = 0
        20  : Dim lngNewTicketID As Integer = 0
        30  : On Error GoTo ERROR_HANDLER
        40  : If objTeamSettings.ReloadSettingsDB(eAdminSections.CounterSettings) = True Then

            50      : lngCurrentTicketID = objTeamSettings.CounterSettings.GetValue("KBIDCount", vbInteger)
            60      : If lngCurrentTicketID > 0 Then
                70              : lngNewTicketID = subSaveArticleID(lngCurrentTicketID)
            80      : Else
                90              : lngNewTicketID = subSaveArticleID(1000)
100     : End If
110 : End If
120 : GetNewKBID = lngNewTicketID
130 : Exit Function
ERROR_HANDLER:
140 : Call subGlobalErrorHandler(Err, Erl(), "SettingsData.GetNewKBID", "")
End Function
''' <summary>
''' Sets the incremented number in memory before saving, so a failed save returns 0 while the
''' in-memory counter already holds the new value.
''' </summary>
Private Function subSaveArticleID(ByVal CurrentArticleID As Integer) As Integer
10  : On Error GoTo ERROR_HANDLER

    Dim intCurrentTicketID As Integer = 0
20  : intCurrentTicketID = CurrentArticleID + 1

30  : objTeamSettings.CounterSettings.SetValue("KBIDCount", intCurrentTicketID)
40  : If SaveSingleFieldCounterSettings("KBIDCount", intCurrentTicketID) = False Then
70      : intCurrentTicketID = 0
80  : End If

90  : subSaveArticleID = intCurrentTicketID
100 : Exit Function
ERROR_HANDLER:
110 : Call subGlobalErrorHandler(Err, Erl(), "SettingsData.subSaveArticleID", "")

End Function

''' <summary>
''' Reads the tCounterSettings row whose KeyID matches, doubling single quotes to keep the SQL
''' literal valid, and lets CounterSettings.SaveToTable write through that table and connection.
''' With On Error Resume Next in force, failing steps are skipped and the result stays False unless
''' SaveToTable returned True.
''' </summary>
Public Function SaveSingleFieldCounterSettings(ByVal strFieldName As String, ByVal strFieldValue As Object) As Boolean
10  : On Error GoTo ERROR_HANDLER
20  : Dim rstSettings As DataTable = Nothing
30  : Dim MyAccessConn As Object = Nothing
       Dim SQL As String
       Dim blnWasSaveSuccessful As Boolean = False
40  : On Error Resume Next
50  : If objTeamSettings Is Nothing Then
        Exit Function
    End If
60  : If objTeamSettings.CounterSettings IsNot Nothing Then

70         : SQL = "Select * from tCounterSettings where KeyID='" & Replace(strFieldName, "'", "''") & "'"

           rstSettings = fncReturnDBRecordset(SQL, MyAccessConn, True, False)

80         : If rstSettings IsNot Nothing Then
90             : blnWasSaveSuccessful = objTeamSettings.CounterSettings.SaveToTable(rstSettings, MyAccessConn, strFieldName, strFieldValue)
100        : End If

110        : rstSettings.Dispose()
120        : rstSettings = Nothing

130 : End If
140 : Err.Clear()
       Return blnWasSaveSuccessful

150 : Exit Function

ERROR_HANDLER:
160 : Call subGlobalErrorHandler(Err, Erl(), "LiveUsers.SaveSingleFieldCounterSettings", "")

   End Function

    ''' <summary>
    ''' Returns -1 unless a value is read: with blnReloadFromDB True it reads only after a
    ''' successful reload, otherwise it returns the value already in memory.
    ''' </summary>
    Public Function GetCurrentKBCounter(ByVal blnReloadFromDB As Boolean) As Integer
        10  : On Error GoTo ERROR_HANDLER
        20  : GetCurrentKBCounter = -1

30  : On Error GoTo ERROR_HANDLER

40  : If blnReloadFromDB Then

50      : If objTeamSettings.ReloadSettingsDB(eAdminSections.CounterSettings) Then
60          : GetCurrentKBCounter = objTeamSettings.CounterSettings.GetValue("KBIDCount", vbInteger)
70      : End If
80  : Else
90      : GetCurrentKBCounter = objTeamSettings.CounterSettings.GetValue("KBIDCount", vbInteger)
100 : End If

110 : Exit Function
ERROR_HANDLER:
130 : Call subGlobalErrorHandler(Err, Erl(), "SettingsData.GetCurrentKBCounter", "")

End Function
''' <summary>
''' Stores the number itself, not plus one: resetting to 2000 makes the next GetNewKBID return 2001,
''' and resetting to 0 makes it seed from 1000.
''' </summary>
Public Function ResetKBIDCount(CurrentTicketID As Integer) As Boolean
       10  : Dim intTicketCount As Integer = 0
30  : Dim blnResult As Boolean = False
40  : On Error GoTo ERROR_HANDLER

50  : intTicketCount = CurrentTicketID
60  : If objTeamSettings.ReloadSettingsDB(eAdminSections.CounterSettings) = True Then

70      : objTeamSettings.CounterSettings.SetValue("KBIDCount", intTicketCount)

        ' Save the Settings
80      : blnResult = SaveSingleFieldCounterSettings("KBIDCount", intTicketCount)
120 : End If
    ResetKBIDCount = blnResult
130 : Exit Function
ERROR_HANDLER:
140 : Call subGlobalErrorHandler(Err, Erl(), "SettingsData.ResetKBIDCount", "")
End Function

''' <summary>
''' An intIDPlacement of 0 puts the tag in front and any other value appends it: ID 42 and "Printer"
''' give "[KB-42] Printer" or "Printer [KB-42]".
''' </summary>
Public Function GetKBSubjectWithID(ByVal ID As Integer, ByVal strSubject As String) As String
100 : On Error GoTo ERROR_HANDLER
110 : Dim NewString As String = StripExistingIDFromSubject(strSubject)
130 : If objTeamSettings.intIDPlacement = 0 Then
140 :   NewString = "[KB-" & ID & "] " & strSubject
150 : Else
160 :     NewString = strSubject & " [KB-" & ID & "]"
170 : End If
180 : Return NewString
190 : Exit Function
ERROR_HANDLER:
200 : Call subGlobalErrorHandler(Err, Erl(), "GetKBSubjectWithID", "")
End Function

''' <summary>
''' Takes the first "[" and the next "]", trims the text between them, removes every "[text]" with a
''' case-sensitive match and trims the ends. For example, "Re: [KB-42] Printer" becomes "Re:
''' Printer" with the inner double space kept. The first bracketed text of any kind goes, and an
''' empty subject comes back unchanged.
''' </summary>
Public Function StripExistingIDFromSubject(ByVal strSubject As String) As String
' ***************************************************************************************************
' Routine:      StripExistingIDFromSubject
'
' Description:  Checks if the email is a ticket if it already exist
'
' Parameters:   strSubject (sent subject)
'
' Returns:      strSubject (subject with Ticket code removed from it)
'
' Assumptions:  None
'
' Module(s):    mTicket
' ***************************************************************************************************
10  : On Error Resume Next
20  : If strSubject <> "" Then

30      : Dim intStart As Integer = InStr(1, strSubject, "[", vbBinaryCompare)
40      : If intStart > 0 Then

50          : Dim intEnd As Integer = InStr(intStart + 1, strSubject, "]", vbBinaryCompare)
60          : If intEnd > 0 Then

70              : If intEnd > intStart Then

80                  : Dim Ticket As String = Trim(Mid(strSubject, intStart + 1, intEnd - intStart - 1))
90                  : strSubject = Trim(Replace(strSubject, "[" & Ticket & "]", "", 1, -1, vbBinaryCompare))
100             : End If
110         : End If
120     : End If
130 : End If
140 : Err.Clear()
150 : Return strSubject
End Function

End Module
