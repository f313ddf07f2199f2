' Lets an administrator edit notification message templates: a grouped list picks a template, a
' text box holds its subject, an HTML editor holds its body, and a spreadsheet lists the
' placeholder tags that may be used, each with its description as a cell note. On load the tag
' sheet is set up and filled with ticket tags, then the stored templates are parsed into a working
' copy and the first template is shown. HTMLEditor.Tag carries the key of the template in the
' editor, and subSaveTemplate writes the editor and subject back into the working copy under that
' key before the selection changes and before saving. Saving hands the working copy to the team
' settings and persists it, while closing with Exit leaves the team settings untouched.
Imports PeldeNor.IssueTrackerHelper
Imports FarPoint.Win.Spread

Public Class frmTemplates
    ''' <summary>
    ''' Working copy of the templates, created in subGetSettings from the stored string. All edits
    ''' land here and reach objTeamSettings only in SaveGlobalSettings, so closing through cmdExit
    ''' drops them.
    ''' </summary>
    Private tmpMessageTemplates As cMessageTemplates

    ''' <summary>
    ''' Semicolon-separated ticket placeholder names. PopulateList splits this and TAGS_TICKETS_DESC
    ''' and pairs them by position, so both must keep the same order and count (25 each), and a new
    ''' tag needs a description line at the same index.
    ''' </summary>
    Private Const TAGS_TICKETS As String = "TIT_TICKET_ID;TIT_CALLER_NAME;TIT_CALLER_EMAIL;TIT_CALLER_COMPANY;TIT_CALLER_CONTACT_NUMBER;" _
        & "TIT_CALLER_MOBILE;TIT_CALLER_ADDRESS;TIT_TECHNICIAN;TIT_SUBJECT;TIT_BODY;TIT_PROBLEM_CATEGORY;TIT_PROBLEM_TYPE;" _
        & "TIT_PROBLEM_STATUS;TIT_DUE_DATE;TIT_TICKET_URL;TIT_RESOLVED;TIT_RESOLVED_DATE;TIT_GENERATED_DATE;TIT_REJECTED;" _
        & "TIT_SERVICE_LEVEL;TIT_IMPORTANCE;TIT_RESPONSE_DATE;TIT_COMPLETED_BY;TIT_SUPERVISORS;TIT_ASSOCIATED_USERS"
    ''' <summary>
    ''' One line per tag, joined with vbCrLf and with no trailing separator, so splitting on vbCrLf
    ''' yields exactly one description per tag.
    ''' </summary>
    Private Const TAGS_TICKETS_DESC As String = "Unique Identification Number of the Ticket item" & vbCrLf _
        & "Name of the Caller requesting Suport" & vbCrLf _
        & "Email of the Caller requesting support" & vbCrLf _
        & "Company name of the Caller" & vbCrLf _
        & "Phone number of the Caller" & vbCrLf _
        & "Phone number of the Caller" & vbCrLf _
        & "Addres of the Caller" & vbCrLf _
        & "Name of the Technician assigned to the Ticket" & vbCrLf _
        & "Subject of the Ticket" & vbCrLf _
        & "Body content of the Ticket Item" & vbCrLf _
        & "Problem Category of the Ticket" & vbCrLf _
        & "Problem Type of the Ticket" & vbCrLf _
        & "Problem Status of the Ticket" & vbCrLf _
        & "Due Date of the Ticket" & vbCrLf _
        & "Full URL of the SharePoint Ticket item" & vbCrLf _
        & "Resolved state of the Ticket item" & vbCrLf _
        & "Date and time the Ticket was resolved" & vbCrLf _
        & "Date and Time the Ticket was Generated" & vbCrLf _
        & "Rejected ticket" & vbCrLf _
        & "Service Level" & vbCrLf _
        & "Importance" & vbCrLf _
        & "Response Date" & vbCrLf _
        & "Mark Completed By" & vbCrLf _
        & "Supervisors" & vbCrLf _
        & "Associated users or CC recipients of the original request"


    ''' <summary>
    ''' Placeholders offered only for the KB publication template, paired by position with the nine
    ''' lines of TAGS_KB_DESC in the same way as the ticket lists.
    ''' </summary>
    Private Const TAGS_KB As String = "TIT_KB_ID;TIT_KB_SUBJECT;TIT_KB_BODY;TIT_KB_PROBLEM_CATEGORY;TIT_KB_PROBLEM_TYPE;TIT_KB_CREATED;TIT_KB_MODIFIED;TIT_KB_AUTHOR;TIT_KB_URL"
    Private Const TAGS_KB_DESC As String = "Unique Identification Number of the KB item" & vbCrLf _
        & "Subject of the KB Article" & vbCrLf _
        & "Body Content of the KB Article" & vbCrLf _
        & "Problem Category of the KB Article" & vbCrLf _
        & "Problem Type of the KB Article" & vbCrLf _
        & "Creation Time of the KB Article" & vbCrLf _
        & "Modified Time of the KB Article" & vbCrLf _
        & "Author of the KB Article" & vbCrLf _
        & "The URL of the KB Article"

    ''' <summary>
    ''' Group keys used both when the list view groups are created and when AddTemplateToGroup looks
    ''' them up, so the two must match; the headers the user sees come from the language constants
    ''' instead.
    ''' </summary>
    Private Const GROUP_CALLERS As String = "Callers"
    Private Const GROUP_TECHNICIANS As String = "Technicians"
    Private Const GROUP_SUPERVISORS As String = "Supervisors"
    Private Const GROUP_STAKEHOLDERS As String = "StakeHolders"

    ''' <summary>
    ''' Sets the tag sheet to a single column without row headers, headed by the localized caption,
    ''' then fills it with the ticket tags. Errors are ignored so a failing sheet setting does not
    ''' stop the form from loading.
    ''' </summary>
    Public Sub subSetCaptions()
10:
        On Error Resume Next
20:
        Dim ShtView As SheetView = fpsTags.ActiveSheet

30:
        ShtView.ColumnCount = 1
40:
        ShtView.OperationMode = OperationMode.Normal
50:
        ShtView.RowHeaderVisible = False
60:
        ShtView.ColumnHeader.Cells(0, 0).Text = LANG_PLACEHOLDER_VARIABLES
70:
        ' The single column spans the control width less 25, so it fits inside the control.
        ShtView.Columns(0).Width = fpsTags.Width - 25

80:
        ShtView = Nothing

90:
        ' Fills the sheet with ticket tags before subGetSettings runs; this already reads the
        ' custom fields and lists in objTeamSettings, so those must be loaded by now.
        EnabledFullConstant()

100:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes one tag per row into the first sheet column and attaches the description at the same
    ''' index as the cell's note. For ticket lists the custom field and custom list placeholders are
    ''' appended to both strings, each placeholder name serving as its own description. Any failure,
    ''' such as fewer descriptions than tags pushing arrKeywordsDescription(i) out of range, jumps
    ''' to L0.
    ''' </summary>
    Public Sub PopulateList(ByVal strKeywords As String, ByVal strKeywordsDescription As String, Optional ByVal blnKBTemplate As Boolean = False)
10:
        Dim strVariables As String
20:
        Dim lngUBound As Integer
30:
        Dim arrKeywords As Object
40:
        Dim arrKeywordsDescription As Object
        Dim lngKeywordDescriptionUbound As Integer
50:
        Dim i As Integer
60:
        On Error GoTo L0
70:
        If blnKBTemplate = False Then

80:
            ' Comes back either empty or starting with ';', so it can be concatenated straight
            ' onto the tag list.
            strVariables = GetCustomFieldsVariables()

90:
            strKeywords = strKeywords & strVariables

100:
            strKeywordsDescription = strKeywordsDescription & Replace(strVariables, ";", vbCrLf)

110:
        End If

120:
        ' Split on a string without ';', including an empty one, yields a single element, so
        ' lngUBound is 0 in that case.
        arrKeywords = Split(strKeywords, ";")

130:
        lngUBound = UBound(arrKeywords)

140:
        If blnKBTemplate = False Then
150:
            ' Sizes the sheet from UBound + 1 plus the counts of custom fields and custom lists.
            ' For example, UBound 26 with 2 fields and 1 list gives 27 + 3 = 30 rows.
            fpsTags.ActiveSheet.RowCount = lngUBound + 1 + objTeamSettings.objCustomFields.dicList.Count + objTeamSettings.objCustomLists.DicList.Count
160:
        Else
170:
            fpsTags.ActiveSheet.RowCount = lngUBound + 1
180:
        End If

190:
        fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)

200:
        ' With only one entry, the whole tag string and its whole description go into row 0
        ' without splitting.
        If lngUBound > 0 Then
210:
            arrKeywordsDescription = Split(strKeywordsDescription, vbCrLf)
220:
            lngKeywordDescriptionUbound = UBound(arrKeywordsDescription)

230:
            For i = LBound(arrKeywords) To UBound(arrKeywords)
240:
                fpsTags.ActiveSheet.SetText(i, 0, arrKeywords(i))
250:
                ' The description is taken by the tag's position, which relies on the two lists
                ' being aligned.
                fpsTags.ActiveSheet.Cells(i, 0).Note = arrKeywordsDescription(i)
260:
                fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = CType(1, NoteStyle)
270:
                fpsTags.ActiveSheet.Cells(i, 0).Locked = True
280:
            Next i

290:
        Else
300:
            fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
310:
            fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
320:
            fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = CType(1, NoteStyle)
330:
        End If

340:
        Exit Sub

L0:
350:
        ' Reports only when an error is set, showing the raw tag and description strings that were
        ' being written.
        If Err.Number Then
360:
            MsgBox(strKeywords & vbCrLf & strKeywordsDescription)
370:
        End If

380:
    End Sub

    ''' <summary>
    ''' Chooses the KB tag set for the KB publication template and the ticket tag set otherwise,
    ''' then redraws the sheet through PopulateList; only the ticket set gets custom placeholders
    ''' added.
    ''' </summary>
    Private Sub EnabledFullConstant(Optional ByVal blnKBTemplate As Boolean = False)

        If blnKBTemplate = False Then
            PopulateList(TAGS_TICKETS, TAGS_TICKETS_DESC, blnKBTemplate)
        Else
            PopulateList(TAGS_KB, TAGS_KB_DESC, blnKBTemplate)
        End If
        ' PopulateList deals with its own errors, so any leftover error state is cleared before
        ' returning.
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Joins the placeholder names of every custom field and then every custom list with ';', each
    ''' name converted by GetCustomField_PlaceHolderName. Example: fields A and B and list C give
    ''' ';' + tag(A) + ';' + tag(B) + ';' + tag(C); with none defined the result is empty.
    ''' </summary>
    Private Function GetCustomFieldsVariables() As String
10:
        On Error GoTo L0
20:
        Dim resVal As String = ""

30:
        Dim objCustomField As cCustomField
        Dim objList As cSingleList

40:
        For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values

50:
            ' The first name found is stored without a separator so the list never starts with a
            ' doubled ';'; the same check at the list loop covers the case where there are no
            ' fields.
            If resVal = "" Then
60:
                resVal = GetCustomField_PlaceHolderName(objCustomField.Name)
70:
            Else
80:
                resVal = resVal & ";" & GetCustomField_PlaceHolderName(objCustomField.Name)
90:
            End If
100:
        Next
110:

120:
        For Each objList In objTeamSettings.objCustomLists.DicList.Values

130:
            If resVal = "" Then
140:
                resVal = GetCustomField_PlaceHolderName(objList.ListName)
150:
            Else
160:
                resVal = resVal & ";" & GetCustomField_PlaceHolderName(objList.ListName)
170:
            End If

180:
        Next

290:
        ' A leading ';' is added only when something was found, because the tag constants end
        ' without a separator.
        If resVal <> "" Then
300:
            resVal = ";" & resVal
310:
        End If

320:
        GetCustomFieldsVariables = resVal

330:
        Exit Function

L0:
340:
        ' After the handler runs, the function returns with no value assigned, that is Nothing,
        ' which concatenates as an empty string in PopulateList, so no custom placeholders appear.
        subGlobalErrorHandler(Err, Erl(), "fTemplates.GetCustomFieldsVariables", "")

    End Function

    ''' <summary>
    ''' Builds the grouped template list and loads the working copy. The groups must exist before
    ''' AddTemplateToGroup assigns items to them. Each entry of PRO_MESSAGETEMPLATE_DISPLAY becomes
    ''' an item whose Name is the storage key and whose Text is the display name, and the rest of
    ''' the form reads the key back from Name.
    ''' </summary>
    Public Sub subGetSettings()

10:
        On Error GoTo L0

20:
        Dim i As Integer
        Dim strDisplay As String
        Dim lstItm As ListViewItem
        Dim TemplateGroup As enTemplateGroup

30:
        Dim strMessageTemplate As String
40:
        Dim strDBKey As String
50:

60:

70:

80:

90:
        lvTemplates.Groups.Add(New ListViewGroup(GROUP_CALLERS, LANG_CALLERS))

100:
        lvTemplates.Groups.Add(New ListViewGroup(GROUP_TECHNICIANS, LANG_TECHNICIANS))

110:
        lvTemplates.Groups.Add(New ListViewGroup(GROUP_SUPERVISORS, LANG_SUPERVISORS))

120:
        lvTemplates.Groups.Add(New ListViewGroup(GROUP_STAKEHOLDERS, LANG_STAKEHOLDERS))

130:
        tmpMessageTemplates = New cMessageTemplates

140:
        ' The stored template string is parsed before subLoadDefaultTemplates is applied to the
        ' same object.
        tmpMessageTemplates.FromString(objTeamSettings.strNotificationTemplate1)

150:
        subLoadDefaultTemplates(tmpMessageTemplates)

160:
        For i = LBound(PRO_MESSAGETEMPLATE_DISPLAY) To UBound(PRO_MESSAGETEMPLATE_DISPLAY)

170:
            strDisplay = PRO_MESSAGETEMPLATE_DISPLAY(i)
180:
            strDBKey = tmpMessageTemplates.ConvertDisplayNameToDBName(strDisplay)

190:
            ' Items.Add takes the key, the text and the image key; the key is what
            ' ListViewItem.Name later returns to cmdReset_Click and
            ' lvTemplates_SelectedIndexChanged.
            lstItm = lvTemplates.Items.Add(strDBKey, strDisplay, "template")

200:
            TemplateGroup = tmpMessageTemplates.getTemplateGroup(strDBKey)
            AddTemplateToGroup(lstItm, TemplateGroup)

210:
        Next

220:
        ' The first display entry is loaded into the editor and its key stored in HTMLEditor.Tag,
        ' so subSaveTemplate can write edits back to it even if the user never changes the
        ' selection.
        strDBKey = tmpMessageTemplates.ConvertDisplayNameToDBName(PRO_MESSAGETEMPLATE_DISPLAY(0))
230:
        HTMLEditor.Tag = strDBKey

240:
        strMessageTemplate = tmpMessageTemplates.GetValue(strDBKey)

250:
        HTMLEditor.html = strMessageTemplate

260:
        ' The subject box is filled from the NotifyCallerOnNewTicket subject key, whichever
        ' template was loaded into the editor.
        txtSubject.Text = tmpMessageTemplates.GetValue("NotifyCallerOnNewTicketSubject")

270:
        Me.TopMost = False

280:
        Exit Sub

L0:
290:
        subGlobalErrorHandler(Err, Erl(), "fTemplates.LoadSettings", "")

    End Sub

    ''' <summary>
    ''' Maps the template's group enum to one of the GROUP_ keys and moves the item into that list
    ''' view group; a value outside the four cases leaves the key empty.
    ''' </summary>
    Private Sub AddTemplateToGroup(ByRef objTemplateListItem As ListViewItem, ByVal TemplateGroup As enTemplateGroup)
10:
        On Error GoTo L0
20:
        Dim strGroup As String = ""

30:
        Select Case TemplateGroup

            Case enTemplateGroup.Caller
                strGroup = GROUP_CALLERS
40:
            Case enTemplateGroup.Technician
                strGroup = GROUP_TECHNICIANS
50:
            Case enTemplateGroup.Supervisor
                strGroup = GROUP_SUPERVISORS
60:
            Case enTemplateGroup.StakeHolder
                strGroup = GROUP_STAKEHOLDERS
70:
        End Select


        objTemplateListItem.Group = lvTemplates.Groups(strGroup)

80:
        Exit Sub

L0:
90:
        subGlobalErrorHandler(Err, Erl(), "fTemplates.AddTemplateToGroup", "")
    End Sub

    ''' <summary>
    ''' The editor is flushed first, because edits to the template on show otherwise reach
    ''' tmpMessageTemplates only when the selection changes. The working copy then replaces
    ''' objTeamSettings.MessageTemplates and the settings are persisted, and subSendMessage runs
    ''' only on success. Returns the save result, or False when an error reaches L0, since the
    ''' return value is then never assigned.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:
        On Error GoTo L0
20:

30:
        subSaveTemplate(HTMLEditor.Tag)

40:
        objTeamSettings.MessageTemplates = tmpMessageTemplates

50:
        Dim blnSaved As Boolean = objTeamSettings.SaveGlobalSettings(4)

60:
        If blnSaved Then

70:
            subSendMessage("555")

80:
        End If
90:
        SaveGlobalSettings = blnSaved

100:
        Exit Function

L0:
110:
        subGlobalErrorHandler(Err, Erl(), "SaveGlobalSettings", "")

    End Function

    ''' <summary>
    ''' Writes the subject box and the editor body into tmpMessageTemplates under strTemplateKey.
    ''' Each subject goes to the template key plus "Subject", apart from the SLA respond time case.
    ''' lvTemplates_SelectedIndexChanged reads the same key names, so a change here must be made
    ''' there too; keys not listed store no subject.
    ''' </summary>
    Public Sub subSaveTemplate(ByVal strTemplateKey As String)

10:

20:
        Dim strMessageTemplate As String

30:


40:
        On Error GoTo L42

50:
        ' An unset HTMLEditor.Tag arrives as an empty string, so nothing is saved before a
        ' template has been shown.
        If strTemplateKey = "" Then Exit Sub

60:
        Select Case strTemplateKey

            Case "NotifyCallerOnNewTicket"
70:
                tmpMessageTemplates.SetValue("NotifyCallerOnNewTicketSubject", txtSubject.Text)
80:
            Case "NotifyCallerWhenTicketIsResolved"
90:
                tmpMessageTemplates.SetValue("NotifyCallerWhenTicketIsResolvedSubject", txtSubject.Text)
100:
            Case "NotifyCallerWhenTicketIsRejected"
110:
                tmpMessageTemplates.SetValue("NotifyCallerWhenTicketIsRejectedSubject", txtSubject.Text)
120:
            Case "NotifyTechnicianOnTicketAssignment"
130:
                tmpMessageTemplates.SetValue("NotifyTechnicianOnTicketAssignmentSubject", txtSubject.Text)
140:
            Case "NotifyTechnicianOnReplyReceived"
150:
                tmpMessageTemplates.SetValue("NotifyTechnicianOnReplyReceivedSubject", txtSubject.Text)
160:
            Case "NotifyTechnicianOnDueDateLapsed"
170:
                tmpMessageTemplates.SetValue("NotifyTechnicianOnDueDateLapsedSubject", txtSubject.Text)
180:
            Case "NotifyTechnicianOnRespondDateLapsed"
190:
                tmpMessageTemplates.SetValue("NotifyTechnicianOnRespondDateLapsedSubject", txtSubject.Text)
200:
            Case "NotifyTechnicianOnTicketReopening"
210:
                tmpMessageTemplates.SetValue("NotifyTechnicianOnTicketReopeningSubject", txtSubject.Text)
220:
            Case "NotifyAllTechniciansOnNewKBPublication"
230:
                tmpMessageTemplates.SetValue("NotifyAllTechniciansOnNewKBPublicationSubject", txtSubject.Text)
240:
            Case "NotifySupervisorsOnTicketReopening"
250:
                tmpMessageTemplates.SetValue("NotifySupervisorsOnTicketReopeningSubject", txtSubject.Text)
260:
            Case "NotifySupervisorsOnSLABreachRespondTime"
270:
                ' This key takes the "Default" suffix instead of "Subject";
                ' lvTemplates_SelectedIndexChanged reads the same key, so the pair stays
                ' consistent.
                tmpMessageTemplates.SetValue("NotifySupervisorsOnSLABreachRespondTimeDefault", txtSubject.Text)
280:
            Case "NotifySupervisorsOnSLABreachDueTime"
290:
                tmpMessageTemplates.SetValue("NotifySupervisorsOnSLABreachDueTimeSubject", txtSubject.Text)
300:
            Case "NotifySupervisorsOnReplyReceived"
310:
                tmpMessageTemplates.SetValue("NotifySupervisorsOnReplyReceivedSubject", txtSubject.Text)
320:
            Case "NotifySupervisorsOnTicketAssignment"
330:
                tmpMessageTemplates.SetValue("NotifySupervisorsOnTicketAssignmentSubject", txtSubject.Text)
340:
            Case "NotifySupervisorsOnTicketCompletion"
350:
                tmpMessageTemplates.SetValue("NotifySupervisorsOnTicketCompletionSubject", txtSubject.Text)
360:
            Case "NotifySupervisorsWhenTicketIsRejected"
370:
                tmpMessageTemplates.SetValue("NotifySupervisorsWhenTicketIsRejectedSubject", txtSubject.Text)
380:
            Case "NotifyStakeHoldersOnNewTicket"
390:
                tmpMessageTemplates.SetValue("NotifyStakeHoldersOnNewTicketSubject", txtSubject.Text)
400:
            Case "NotifyStakeHoldersOnTicketCompletion"
410:
                tmpMessageTemplates.SetValue("NotifyStakeHoldersOnTicketCompletionSubject", txtSubject.Text)
420:
            Case "NotifyStakeHoldersOnDueDateLapsed"
430:
                tmpMessageTemplates.SetValue("NotifyStakeHoldersOnDueDateLapsedSubject", txtSubject.Text)
440:
            Case "NotifyStakeHoldersOnRespondDateLapsed"
450:
                tmpMessageTemplates.SetValue("NotifyStakeHoldersOnRespondDateLapsedSubject", txtSubject.Text)
460:
            Case Else
470:
        End Select


480:
        strMessageTemplate = ""

490:
        ' Reading the editor's html is guarded with Resume Next, so a failure leaves
        ' strMessageTemplate empty instead of reaching the handler.
        On Error Resume Next

500:
        strMessageTemplate = HTMLEditor.html

510:
        Err.Clear()

520:
        On Error GoTo L42

530:
        ' An empty body is never stored, so the earlier value under strTemplateKey stays when the
        ' editor is empty or could not be read.
        If strMessageTemplate <> "" Then
540:
            tmpMessageTemplates.SetValue(strTemplateKey, strMessageTemplate)
550:
        End If

560:
        Exit Sub

L42:
570:
        subGlobalErrorHandler(Err, Erl(), "fTemplates.SaveTemplate", "")
    End Sub

    ''' <summary>
    ''' Runs subSetCaptions and then subGetSettings, then applies the localized captions; errors are
    ''' ignored so one failing caption does not stop the form from opening.
    ''' </summary>
    Private Sub frmTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
        On Error Resume Next

20:
        Me.TopMost = False

30:
        subSetCaptions()

40:
        subGetSettings()

50:
        Me.Text = LANG_TEMPLATES_MANAGER
60:
        cmdSave.Text = LANG_SAVE
70:
        cmdExit.Text = LANG_EXIT
80:
        colTemplates.Text = LANG_lblSelectTemplate
90:
        lblTags.Text = LANG_AVAILABLE_VARIABLES
100:
        lblTemplateSubject.Text = LANG_lblTemplateSubject
110:
        cmdReset.Text = LANG_RESET_ORIGINAL

120:
        Err.Clear()

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Closes only when SaveGlobalSettings reports success; otherwise the form stays open with
        ' its edits still in the working copy.
        If Me.SaveGlobalSettings Then
            Me.Close()
        Else
            subSendMessage("Couldn't save the Settings.")
        End If

    End Sub

    ''' <summary>
    ''' Closes without saving; on this path tmpMessageTemplates is never handed to objTeamSettings.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' After confirmation, restores the selected template's subject from its language constant and
    ''' its body from the embedded resource, but only in the editor. The working copy changes when
    ''' subSaveTemplate next runs on a selection change or save, so leaving through Exit keeps the
    ''' earlier value.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
10:
        On Error GoTo L42
20:

30:
        Dim strKey As String
        Dim strDBKey As String
        Dim intResponse As MsgBoxResult

40:
        On Error GoTo L42

50:
        If lvTemplates.SelectedItems Is Nothing Then Exit Sub

60:
        ' With no item selected there is nothing to reset.
        If lvTemplates.SelectedItems.Count = 0 Then Exit Sub

70:
        strKey = lvTemplates.SelectedItems(0).Text
80:
        strDBKey = lvTemplates.SelectedItems(0).Name
90:
        ' The display text replaces [TEMPLATE_NAME] in the confirmation message; Cancel leaves
        ' subject and editor unchanged.
        intResponse = MsgBox(Replace(LANG_RESET_TEMPLATE_CONFIRMATION, "[TEMPLATE_NAME]", strKey), vbOKCancel)
100:
        If intResponse = vbOK Then
110:
            Select Case strDBKey
                Case "NotifyCallerOnNewTicket"
120:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_CALLER_ON_NEW_TICKET
130:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyCallerOnNewTicket)
140:
                Case "NotifyCallerWhenTicketIsResolved"
150:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_RESOLUTION
160:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyCallerWhenTicketIsResolved)
170:
                Case "NotifyCallerWhenTicketIsRejected"
180:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION
190:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyCallerWhenTicketIsRejected)
200:
                Case "NotifyTechnicianOnTicketAssignment"
210:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT
220:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketAssignment)
230:
                Case "NotifyTechnicianOnReplyReceived"
240:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED
250:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyTechnicianOnReplyReceived)
260:
                Case "NotifyTechnicianOnDueDateLapsed"
270:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED
280:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyTechnicianOnDueDateLapsed)
290:
                Case "NotifyTechnicianOnRespondDateLapsed"
300:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED
310:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyTechnicianOnRespondDateLapsed)
320:
                Case "NotifyTechnicianOnTicketReopening"
330:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING
340:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketReopening)
350:
                Case "NotifyAllTechniciansOnNewKBPublication"
360:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_ALL_TECHNICIANS_ON_KB_PUBLICATION
370:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyAllTechniciansOnNewKBPublication)
380:
                Case "NotifySupervisorsOnTicketReopening"
390:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING
400:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketReopening)
410:
                Case "NotifySupervisorsOnSLABreachRespondTime"
420:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME
430:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifySupervisorsOnSLABreachRespondTime)
440:
                Case "NotifySupervisorsOnSLABreachDueTime"
450:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME
460:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifySupervisorsOnSLABreachDueTime)
470:
                Case "NotifySupervisorsOnReplyReceived"
480:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED
490:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifySupervisorsOnReplyReceived)
500:
                Case "NotifySupervisorsOnTicketAssignment"
510:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT
520:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketAssignment)
530:
                Case "NotifySupervisorsOnTicketCompletion"
540:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION
550:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketCompletion)
560:
                Case "NotifySupervisorsWhenTicketIsRejected"
570:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION
580:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifySupervisorsWhenTicketIsRejected)
590:
                Case "NotifyStakeHoldersOnNewTicket"
600:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET
610:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnNewTicket)
620:
                Case "NotifyStakeHoldersOnTicketCompletion"
630:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION
640:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnTicketCompletion)
650:
                Case "NotifyStakeHoldersOnDueDateLapsed"
660:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED
670:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnDueDateLapsed)
680:
                Case "NotifyStakeHoldersOnRespondDateLapsed"
690:
                    txtSubject.Text = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED
700:
                    HTMLEditor.html = ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnRespondDateLapsed)
710:
                Case Else
720:
            End Select

        End If

730:
        Exit Sub

L42:
740:
        subGlobalErrorHandler(Err, Erl(), "fTemplates.cmdReset_Click", "")
    End Sub

    ''' <summary>
    ''' Switching templates first saves the editor under the old key still held in HTMLEditor.Tag,
    ''' then loads the new template's subject and body, and only at the end moves Tag to the new
    ''' key. Setting Tag any earlier would file the old text under the new key.
    ''' </summary>
    Private Sub lvTemplates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvTemplates.SelectedIndexChanged
10:

20:
        Dim strMsgTemplate As String
        Dim strDBKey As String

30:
        On Error GoTo L42

40:
        If lvTemplates.SelectedItems Is Nothing Then Exit Sub

50:
        ' The event also fires when a selection is cleared on the way to a new one; with no item
        ' selected nothing is saved or loaded.
        If lvTemplates.SelectedItems.Count = 0 Then Exit Sub

60:
        subSaveTemplate(HTMLEditor.Tag)

70:
        txtSubject.Enabled = True
80:
        ' Cleared so that a key with no subject case shows an empty subject instead of the
        ' previous template's.
        txtSubject.Text = ""

        strDBKey = lvTemplates.SelectedItems(0).Name

100:
        ' Only the KB publication template gets the KB tag list; every other template shows the
        ' ticket tags with custom placeholders.
        If strDBKey = "NotifyAllTechniciansOnNewKBPublication" Then
110:
            EnabledFullConstant(True)
120:
        Else
130:
            EnabledFullConstant()
140:
        End If

150:
        Select Case strDBKey

            Case "NotifyCallerOnNewTicket"
160:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyCallerOnNewTicketSubject")
170:
            Case "NotifyCallerWhenTicketIsResolved"
180:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyCallerWhenTicketIsResolvedSubject")
190:
            Case "NotifyCallerWhenTicketIsRejected"
200:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyCallerWhenTicketIsRejectedSubject")
210:
            Case "NotifyTechnicianOnTicketAssignment"
220:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyTechnicianOnTicketAssignmentSubject")
230:
            Case "NotifyTechnicianOnReplyReceived"
240:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyTechnicianOnReplyReceivedSubject")
250:
            Case "NotifyTechnicianOnDueDateLapsed"
260:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyTechnicianOnDueDateLapsedSubject")
270:
            Case "NotifyTechnicianOnRespondDateLapsed"
280:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyTechnicianOnRespondDateLapsedSubject")
290:
            Case "NotifyTechnicianOnTicketReopening"
300:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyTechnicianOnTicketReopeningSubject")
310:
            Case "NotifyAllTechniciansOnNewKBPublication"
320:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyAllTechniciansOnNewKBPublicationSubject")
330:
            Case "NotifySupervisorsOnTicketReopening"
340:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifySupervisorsOnTicketReopeningSubject")
350:
            Case "NotifySupervisorsOnSLABreachRespondTime"
360:
                ' Reads the "Default" suffix key, matching what subSaveTemplate writes.
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifySupervisorsOnSLABreachRespondTimeDefault")
370:
            Case "NotifySupervisorsOnSLABreachDueTime"
380:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifySupervisorsOnSLABreachDueTimeSubject")
390:
            Case "NotifySupervisorsOnReplyReceived"
400:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifySupervisorsOnReplyReceivedSubject")
410:
            Case "NotifySupervisorsOnTicketAssignment"
420:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifySupervisorsOnTicketAssignmentSubject")
430:
            Case "NotifySupervisorsOnTicketCompletion"
440:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifySupervisorsOnTicketCompletionSubject")
450:
            Case "NotifySupervisorsWhenTicketIsRejected"
460:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifySupervisorsWhenTicketIsRejectedSubject")
470:
            Case "NotifyStakeHoldersOnNewTicket"
480:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyStakeHoldersOnNewTicketSubject")
490:
            Case "NotifyStakeHoldersOnTicketCompletion"
500:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyStakeHoldersOnTicketCompletionSubject")
510:
            Case "NotifyStakeHoldersOnDueDateLapsed"
520:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyStakeHoldersOnDueDateLapsedSubject")
530:
            Case "NotifyStakeHoldersOnRespondDateLapsed"
540:
                txtSubject.Text = tmpMessageTemplates.GetValue("NotifyStakeHoldersOnRespondDateLapsedSubject")
550:
            Case Else
560:
        End Select

570:
        ' The body comes from the working copy, which already holds any edits made earlier in this
        ' session.
        strMsgTemplate = tmpMessageTemplates.GetValue(strDBKey)

580:
        HTMLEditor.html = strMsgTemplate

590:
        HTMLEditor.Visible = True

600:
        HTMLEditor.Tag = strDBKey

610:
        Exit Sub

L42:
620:
        subGlobalErrorHandler(Err, Erl(), "fTemplates.lstTemplates.Click", "")
    End Sub
End Class
