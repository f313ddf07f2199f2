Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The add-in's side of the pipe PeldeNor.TIT: pop-up messages, and what the client (004), the
''' admin (037), the OLAP manager (088) and the process (006) send back with subSendMessage.
''' </summary>
Public Module mPipes

    ''' <summary>Shows the message in the tray balloon unless the team settings hide pop-ups.</summary>
    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "PeldeNor Issue Tracker")
10:     On Error GoTo PROC_ERR
20:     If objTeamSettings.HidePopupMessage = 0 Then
30:         If fPopupMessage Is Nothing Then fPopupMessage = New frmPopupMessage
40:         fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
50:     End If
60:     Exit Sub
PROC_ERR:
70:     Call subGlobalErrorHandler(Err, Erl, "Pipes.PopupMessage", "")
    End Sub

    ''' <summary>
    ''' One line from the pipe: "code|…|" runs the add-in's part of the job the code names; any other
    ''' text is a message for the user.
    '''  1 (the client synchronised the settings), 555 (a program saved them): re-read the cache,
    '''    the ribbon and the breach timer.
    '''  2, 3, 4 a ticket post, a KB post or a draft the client saved (.msg file, or entry ID in
    '''    Drafts): shown to the user.
    '''  5 hand-off file "StoreID|EntryID|Techs": the technician field of the mail's view.
    '''  8 "PREFIX-ID|techs": the ticket is complete; its due-date appointments leave the
    '''    technicians' calendars.
    '''  9100…9900 followed by an ID: a ticket or KB changed in SharePoint (ShowSharePointAction).
    '''  9, 10, 11 hand-off file "EntryID|StoreID|TicketID|ListKey|List|…": the mail is tagged with
    '''    the ticket it raised (9, 11) or updated (10).
    ''' </summary>
    Public Sub InterProcessMessages(ByVal iMsg As String)
10:     On Error GoTo PROC_ERR
20:     Dim arrParts() As String = Split(Trim(iMsg & ""), "|")
25:     If Len(arrParts(0)) > 4 AndAlso IsNumeric(arrParts(0)) AndAlso Left(arrParts(0), 1) = "9" AndAlso Mid(arrParts(0), 3, 2) = "00" Then
26:         ShowSharePointAction(arrParts(0))
27:         Exit Sub
28:     End If
30:     If UBound(arrParts) < 1 OrElse Not IsNumeric(arrParts(0)) Then
40:         If Trim(Replace(iMsg & "", "|", "")) <> "" Then PopupMessage(Replace(iMsg, "|", ""), PRODUCTNAME)
50:         Exit Sub
60:     End If
70:     Select Case CInt(arrParts(0))
            Case 1, 555
80:             objTeamSettings.ReadSettingsFromLocalCache()
90:             RefreshRibbonControls()
100:            ReloadBreachCheck()
            Case 2, 3, 4
110:            DisplaySavedItem(arrParts(1))
            Case 5
120:            TagProccessedEmailTechsOutlookView(iMsg)
            Case 8
130:            If UBound(arrParts) >= 2 Then RemoveTechnicianAppointments(arrParts(1), arrParts(2))
            Case 9, 10, 11
140:            TagMailWithTicket(arrParts(1), CInt(arrParts(0)) <> 10)
            Case Else
150:            PopupMessage(Replace(iMsg, "|", ""), PRODUCTNAME)
160:    End Select
170:    Exit Sub
PROC_ERR:
180:    Call subGlobalErrorHandler(Err, Erl, "Pipes.InterProcessMessages", iMsg)
    End Sub

    ''' <summary>
    ''' A ticket or KB the client or the process changed in SharePoint: the token (9100 new, 9200
    ''' updated, 9300 resolved, 9400 comment, 9500 KB, 9600 reopened, 9700 rejected, 9900 gone)
    ''' followed by the ID. The ribbon is refreshed; a comment, a new KB and a ticket no longer in
    ''' its list are told to the user.
    ''' </summary>
    Private Sub ShowSharePointAction(ByVal strToken As String)
10:     On Error GoTo PROC_ERR
20:     Dim strID As String = Mid(strToken, 5)
30:     Select Case Left(strToken, 4)
            Case strCommentAddedToken
40:             PopupMessage(Replace(LANG_NEW_COMMENT_ADDED_TO_TICKET_IN_SP, "[ID]", strID), PRODUCTNAME)
            Case strNewKBToken
50:             PopupMessage(Replace(LANG_NEW_KB_PUBLISHED_IN_SP, "[ID]", strID), PRODUCTNAME)
            Case strTicketIDNoLongerExist
60:             PopupMessage(Replace(LANG_TICKET_NO_LONGER_EXISTS_IN_SP, "[ID]", strID), PRODUCTNAME)
70:     End Select
80:     RefreshRibbonControls()
90:     Exit Sub
PROC_ERR:
100:    Call subGlobalErrorHandler(Err, Erl, "Pipes.ShowSharePointAction", strToken)
    End Sub

    ''' <summary>Opens the item the client saved: a .msg file by its path, else a draft by its entry ID.</summary>
    Private Sub DisplaySavedItem(ByVal strItem As String)
10:     On Error GoTo PROC_ERR
20:     Dim objItem As Object = Nothing
30:     If strItem = "" Then Exit Sub
40:     If System.IO.File.Exists(strItem) Then
50:         objItem = ounCurrNameSpace.OpenSharedItem(strItem)
60:     Else
70:         objItem = ounCurrNameSpace.GetItemFromID(strItem, ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts).StoreID)
80:     End If
90:     If objItem IsNot Nothing Then objItem.Display()
100:    Exit Sub
PROC_ERR:
110:    Call subGlobalErrorHandler(Err, Erl, "Pipes.DisplaySavedItem", strItem)
    End Sub

    ''' <summary>Removes the ticket's due-date appointment from each technician's calendar (names split by ";").</summary>
    Private Sub RemoveTechnicianAppointments(ByVal strPrefixTicketID As String, ByVal strTechnicians As String)
10:     On Error GoTo PROC_ERR
20:     For Each strTech As String In Split(strTechnicians, ";")
30:         If Trim(strTech) <> "" Then mAutomationFunctions.RemoveDueDateAppointmentFromTechnicianPersonalCalendar(strPrefixTicketID, Trim(strTech))
40:     Next
50:     Exit Sub
PROC_ERR:
60:     Call subGlobalErrorHandler(Err, Erl, "Pipes.RemoveTechnicianAppointments", strPrefixTicketID)
    End Sub

    ''' <summary>
    ''' Reads the client's hand-off file "EntryID|StoreID|TicketID|ListKey|List|[browser flag|]-1|Techs|",
    ''' tags the mail with its ticket (SaveResponseFlagToOutlookItem) and deletes the file.
    ''' </summary>
    Private Sub TagMailWithTicket(ByVal strFile As String, ByVal blnNewIssue As Boolean)
10:     On Error GoTo PROC_ERR
20:     If strFile = "" OrElse Not System.IO.File.Exists(strFile) Then Exit Sub
30:     Dim arrParts() As String = Split(My.Computer.FileSystem.ReadAllText(strFile), "|")
40:     System.IO.File.Delete(strFile)
50:     If UBound(arrParts) < 4 Then Exit Sub
60:     Dim objConfiguredList As cConfiguredList = Nothing
70:     If objTeamSettings.objConfiguredListsMail.DicList.ContainsKey(arrParts(3)) Then objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList(arrParts(3))
80:     If objConfiguredList Is Nothing Then Exit Sub
90:     Dim blnOpenInBrowser As Boolean = False
100:    Dim strTechs As String = ""
110:    If UBound(arrParts) >= 7 Then
120:        blnOpenInBrowser = (arrParts(5) <> "0" And arrParts(5) <> "")
130:        strTechs = arrParts(7)
140:    ElseIf UBound(arrParts) >= 6 Then
150:        strTechs = arrParts(6)
160:    End If
        ' A ticket raised from a post of its own (no source mail) leaves no mail to tag.
165:    If arrParts(0) = "" Then Exit Sub
170:    Dim objItem As Object = ounCurrNameSpace.GetItemFromID(arrParts(0), arrParts(1))
180:    If objItem Is Nothing Then Exit Sub
190:    SaveResponseFlagToOutlookItem(objItem, objConfiguredList, arrParts(4), CInt(arrParts(2)), blnNewIssue, blnOpenInBrowser, strTechs)
200:    Exit Sub
PROC_ERR:
210:    Call subGlobalErrorHandler(Err, Erl, "Pipes.TagMailWithTicket", strFile)
    End Sub

End Module
