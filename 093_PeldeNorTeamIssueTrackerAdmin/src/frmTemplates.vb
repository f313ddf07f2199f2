' Lets an administrator edit the notification e-mail templates: a grouped list of templates, a
' subject box, an HTML body editor and a spreadsheet of placeholder tags. On load it sets up the
' tag sheet, parses the stored template string into a working cMessageTemplates, adds defaults,
' and lists each template under a caller, technician, supervisor or stakeholder group.
' HTMLEditor.Tag holds the key of the template currently in the editor. Each selection change and
' each Save first writes the subject and body back under that key, then loads the next template or
' hands the whole set to objTeamSettings to be persisted. The tag sheet shows ticket placeholders
' plus custom-field placeholders, or the KB placeholders when the KB publication template is
' selected.
Imports PeldeNor.TeamIssueTrackerHelper

Public Class frmTemplates

    ''' <summary>
    ''' Working copy of every template's subject and body. Edits gather here and reach
    ''' objTeamSettings only when SaveGlobalSettings runs, so closing through cmdExit discards them.
    ''' </summary>
    Dim tmpMessageTemplates As cMessageTemplates

    ''' <summary>
    ''' Semicolon-separated placeholder tags, 24 in all. PopulateList pairs entry N here with line N
    ''' of TAGS_TICKETS_DESC by index, so adding, removing or reordering a tag needs the same change
    ''' in the description constant.
    ''' </summary>
    Const TAGS_TICKETS As String = "TIT_TICKET_ID;TIT_CALLER_NAME;TIT_CALLER_EMAIL;TIT_CALLER_COMPANY;TIT_CALLER_CONTACT_NUMBER;TIT_CALLER_MOBILE;TIT_CALLER_ADDRESS;TIT_TECHNICIAN;TIT_SUBJECT;TIT_BODY;TIT_PROBLEM_CATEGORY;TIT_PROBLEM_TYPE;TIT_PROBLEM_STATUS;TIT_DUE_DATE;TIT_TICKET_URL;TIT_RESOLVED;TIT_RESOLVED_DATE;TIT_GENERATED_DATE;TIT_REJECTED;TIT_SERVICE_LEVEL;TIT_IMPORTANCE;TIT_RESPONSE_DATE;TIT_COMPLETED_BY;TIT_SUPERVISORS"
    ''' <summary>
    ''' One description per line, split on CR+LF, in the same order as TAGS_TICKETS (24 lines,
    ''' matching its 24 tags). Each line becomes the popup note of the tag at the same index.
    ''' </summary>
    Const TAGS_TICKETS_DESC As String = "Unique Identification Number of the Ticket item" & vbCrLf & "Name of the Caller requesting Suport" & vbCrLf & "Email of the Caller requesting support" & vbCrLf & "Company name of the Caller" & vbCrLf & "Phone number of the Caller" & vbCrLf & "Phone number of the Caller" & vbCrLf & "Addres of the Caller" & vbCrLf & "Name of the Technician assigned to the Ticket" & vbCrLf & "Subject of the Ticket" & vbCrLf & "Body content of the Ticket Item" & vbCrLf & "Problem Category of the Ticket" & vbCrLf & "Problem Type of the Ticket" & vbCrLf & "Problem Status of the Ticket" & vbCrLf & "Due Date of the Ticket" & vbCrLf & "Full URL of the SharePoint Ticket item" & vbCrLf & "Resolved state of the Ticket item" & vbCrLf & "Date and time the Ticket was resolved" & vbCrLf & "Date and Time the Ticket was Generated" & vbCrLf & "Rejected ticket" & vbCrLf & "Service Level" & vbCrLf & "Importance" & vbCrLf & "Response Date" & vbCrLf & "Mark Completed By" & vbCrLf & "Supervisors"

    ''' <summary>
    ''' Nine KB placeholders, shown instead of the ticket tags only while the KB publication
    ''' template is selected. No custom-field tags are appended to this set.
    ''' </summary>
    Const TAGS_KB As String = "TIT_KB_ID;TIT_KB_SUBJECT;TIT_KB_BODY;TIT_KB_PROBLEM_CATEGORY;TIT_KB_PROBLEM_TYPE;TIT_KB_CREATED;TIT_KB_MODIFIED;TIT_KB_AUTHOR;TIT_KB_URL"
    ''' <summary>
    ''' Nine CR+LF-separated descriptions, paired by index with TAGS_KB.
    ''' </summary>
    Const TAGS_KB_DESC As String = "Unique Identification Number of the KB item" & vbCrLf & "Subject of the KB Article" & vbCrLf & "Body Content of the KB Article" & vbCrLf & "Problem Category of the KB Article" & vbCrLf & "Problem Type of the KB Article" & vbCrLf & "Creation Time of the KB Article" & vbCrLf & "Modified Time of the KB Article" & vbCrLf & "Author of the KB Article" & vbCrLf & "The URL of the KB Article"

    ''' <summary>
    ''' Keys of the four list view groups. subGetSettings creates the groups under these keys and
    ''' AddTemplateToGroup looks them up by the same strings, so the two must stay identical.
    ''' </summary>
    Const GROUP_CALLERS As String = "Callers"
    Const GROUP_TECHNICIANS As String = "Technicians"
    Const GROUP_SUPERVISORS As String = "Supervisors"
    Const GROUP_STAKEHOLDERS As String = "StakeHolders"

        ''' <summary>
        ''' Prepares the tag sheet as a single locked-style list column titled from the language
        ''' strings, then fills it with the ticket placeholder set. Under Resume Next any failing
        ''' step is skipped and the rest still run.
        ''' </summary>
        Public Sub subSetCaptions()
1:              On Error Resume Next

2:              With Me.fpsTags.ActiveSheet
3:                  .ColumnCount = 1
4:                  .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
5:                  .RowHeaderVisible = False
6:                  .ColumnHeader.Cells(0, 0).Text = mLanguages.LANG_PLACEHOLDER_VARIABLES
7:                  .Columns(0).Width = fpsTags.Width - 25
8:              End With

9:              EnabledFullConstant()
10:             Err.Clear()
        End Sub

        ''' <summary>
        ''' Populate List with Standard Place Holders
        ''' </summary>
        Public Sub PopulateList(ByVal strKeywords As String, ByVal strKeywordsDescription As String, Optional ByVal blnKBTemplate As Boolean = False)
                ' i stays at its default of 0 when the single-tag branch below runs.
                Dim i As Integer
                ' Receives the Split of strKeywords, so entry i is the i-th tag.
                Dim arrPlaceHolders As Object
                ' Holds the upper bound of the tag array, not its count. The 24 ticket tags give
                ' 23, so the rows needed are intSize + 1. A keyword string with no ';' gives 0 and
                ' takes the single-cell branch.
                Dim intSize As Integer
                ' Receives the descriptions split on CR+LF. Index i must exist for every tag
                ' index, or the loop raises an error and jumps to L0.
                Dim arrPlaceholderVariables As Object
60:             On Error GoTo L0

70:             If Not blnKBTemplate Then
80:                 Dim strCustomFields As String : strCustomFields = GetCustomFieldsVariables()
90:                 strKeywords &= strCustomFields
100:                strKeywordsDescription &= Replace(strCustomFields, ";", Chr(13) & Chr(10))
110:            End If

120:            arrPlaceHolders = Split(strKeywords, ";")
130:            intSize = UBound(arrPlaceHolders)

140:            If Not blnKBTemplate Then
150:                fpsTags.ActiveSheet.RowCount = intSize + 1 + objTeamSettings.objCustomFields.dicList.Count + objTeamSettings.objCustomLists.DicList.Count
160:            Else
170:                fpsTags.ActiveSheet.RowCount = intSize + 1
180:            End If

190:            fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)

200:            If intSize > 0 Then
210:                arrPlaceholderVariables = Split(strKeywordsDescription, Chr(13) & Chr(10))
220:                Dim intVariablesSize As Integer = UBound(arrPlaceholderVariables)

230:                For i = LBound(arrPlaceHolders) To UBound(arrPlaceHolders)
240:                    fpsTags.ActiveSheet.SetText(i, 0, arrPlaceHolders(i))

250:                    fpsTags.ActiveSheet.Cells(i, 0).Note = arrPlaceholderVariables(i)
260:                    fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote
270:                    fpsTags.ActiveSheet.Cells(i, 0).Locked = True
280:                Next
290:            Else
300:                fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
310:                fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
320:                fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote
330:            End If

340:            Exit Sub
' Reached on any error in PopulateList, most often a description list shorter than the tag list.
' It shows both raw strings in a message box so the mismatch can be seen. The error is not raised
' further, and rows already written stay in the sheet.
L0:
350:            If Err.Number <> 0 Then
360:                MsgBox(strKeywords & vbCrLf & strKeywordsDescription)
370:            End If

380:    End Sub

        ' Chooses which placeholder set PopulateList shows. subSetCaptions calls it with the
        ' default for the ticket tags. lvTemplates_SelectedIndexChanged passes True for the KB
        ' publication template, which also skips appending custom-field tags.
        Private Sub EnabledFullConstant(Optional ByVal blnKBTemplate As Boolean = False)

                ' Ticket templates get TAGS_TICKETS, and PopulateList then appends the
                ' custom-field placeholders to it.
                If Not blnKBTemplate Then
                    ' Passes blnKBTemplate through so PopulateList knows whether to append custom
                    ' fields and how to size the sheet.
                    PopulateList(TAGS_TICKETS, TAGS_TICKETS_DESC, blnKBTemplate)
                Else
                    ' The KB set is shown on its own, sized to exactly its nine tags.
                    PopulateList(TAGS_KB, TAGS_KB_DESC, blnKBTemplate)
                End If

                ' Drops any error number left behind, since callers such as subSetCaptions run
                ' under Resume Next.
                Err.Clear()

        End Sub

        ''' <summary>
        ''' Get All Custom Fields and Lists' Variables
        ''' </summary>
        Private Function GetCustomFieldsVariables() As String
10:             On Error GoTo L0

20:             Dim strCustomFields As String = ""

                ' Loop variable for the custom fields dictionary. Only its Name is used to build a
                ' placeholder.
                Dim objCustomField As cCustomField
                ' Reused for both the custom lists and the parent lists, since both dictionaries
                ' yield cSingleList values.
                Dim objCustomList As cSingleList
                'Get All Custom Fields' Variables
40:             For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
50:                 If strCustomFields = "" Then
60:                     strCustomFields = GetCustomField_PlaceHolderName(objCustomField.Name)
70:                 Else
80:                     strCustomFields &= ";" & GetCustomField_PlaceHolderName(objCustomField.Name)
90:                 End If
100:            Next

                'Get All List Fields' Variables
120:            For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
130:                If strCustomFields = "" Then
140:                    strCustomFields = GetCustomField_PlaceHolderName(objCustomList.ListName)
150:                Else
160:                    strCustomFields &= ";" & GetCustomField_PlaceHolderName(objCustomList.ListName)
170:                End If
180:            Next

                'Get Parent Lists and Children Lists' Variables
190:            For Each objCustomList In objTeamSettings.objParentLists.DicList.Values
200:                If strCustomFields = "" Then
210:                    strCustomFields = GetCustomField_PlaceHolderName(objCustomList.ListName)
220:                Else
230:                    strCustomFields &= ";" & GetCustomField_PlaceHolderName(objCustomList.ListName)
240:                End If

250:                If objCustomList.ChildName <> "" Then
260:                    strCustomFields &= ";" & GetCustomField_PlaceHolderName(objCustomList.ChildName)
270:                End If
280:            Next

290:            If strCustomFields <> "" Then
300:                strCustomFields = ";" & strCustomFields
310:            End If
320:            GetCustomFieldsVariables = strCustomFields
330:            Exit Function

' Reports the failure to the global handler. The function then returns its default value instead
' of a partial list.
L0:
340:            subGlobalErrorHandler(Err, Erl(), "fTemplates.GetCustomFieldsVariables", "")
        End Function

        #Region "Default Values"
        ''' <summary>
        ''' Builds the template list and loads the first template. The four groups are created first
        ''' because AddTemplateToGroup looks them up by key. The stored template string is parsed,
        ''' then subLoadDefaultTemplates fills in defaults. One item is added per entry of
        ''' PRO_MESSAGETEMPLATE_DISPLAY, with the database key as the item's Name, and entry 0 goes
        ''' into the editor. Setting HTMLEditor.Tag here gives the first subSaveTemplate call a key
        ''' to save under. The subject box reads the fixed NotifyCallerOnNewTicketSubject key, not a
        ''' key derived from entry 0.
        ''' </summary>
        Public Sub subGetSettings()
10:         On Error GoTo L0

90:         Me.lvTemplates.Groups.Add(New ListViewGroup(GROUP_CALLERS, mLanguages.LANG_CALLERS))
100:        Me.lvTemplates.Groups.Add(New ListViewGroup(GROUP_TECHNICIANS, mLanguages.LANG_TECHNICIANS))
110:        Me.lvTemplates.Groups.Add(New ListViewGroup(GROUP_SUPERVISORS, mLanguages.LANG_SUPERVISORS))
120:        Me.lvTemplates.Groups.Add(New ListViewGroup(GROUP_STAKEHOLDERS, mLanguages.LANG_STAKEHOLDERS))

130:        Me.tmpMessageTemplates = New cMessageTemplates
140:        Me.tmpMessageTemplates.FromString(objTeamSettings.strNotificationTemplate1)

            'Load default templates
150:        subLoadDefaultTemplates(Me.tmpMessageTemplates)

            'Add templates to listview
160:        Dim intLowerBound As Integer = LBound(PRO_MESSAGETEMPLATE_DISPLAY)
            ' ListView.Items.Add(key, text, imageKey) stores the database key as the item's Name
            ' and the display name as its Text. The selection and reset handlers read Name as the
            ' template key and Text only for the confirmation message.
            For intKey As Integer = intLowerBound To UBound(PRO_MESSAGETEMPLATE_DISPLAY)
170:            Dim strDisplayTemplate As String = PRO_MESSAGETEMPLATE_DISPLAY(intKey)
180:            Dim strTemplateDBKey As String = Me.tmpMessageTemplates.ConvertDisplayNameToDBName(strDisplayTemplate)

190:            Dim objTemplateListItem As ListViewItem = Me.lvTemplates.Items.Add(strTemplateDBKey, strDisplayTemplate, "template")
200:            Dim TemplateGroup As enTemplateGroup = Me.tmpMessageTemplates.getTemplateGroup(strTemplateDBKey)
                'Add template to the proper group
                Call Me.AddTemplateToGroup(objTemplateListItem, TemplateGroup)
210:        Next

            'Set initial HTML template content
220:        Dim strInitialTemplateKey As String = Me.tmpMessageTemplates.ConvertDisplayNameToDBName(PRO_MESSAGETEMPLATE_DISPLAY(0))
230:        Me.HTMLEditor.Tag = strInitialTemplateKey
240:        Dim strInitialTemplateContent As String = Me.tmpMessageTemplates.GetValue(strInitialTemplateKey)
250:        Me.HTMLEditor.HTML = strInitialTemplateContent
260:        Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyCallerOnNewTicketSubject")
270:        Me.TopMost = False

280:        Exit Sub
' Errors are logged under the label "fTemplates.LoadSettings". The form stays open with whatever
' groups and items were added before the failure.
L0:
290:        subGlobalErrorHandler(Err, Erl(), "fTemplates.LoadSettings", "")
        End Sub

        ''' <summary>
        ''' Puts a list item into the group matching the template's audience. An enTemplateGroup
        ''' value not listed below leaves the group name empty, and the item is not placed in any of
        ''' the four named groups.
        ''' </summary>
        Private Sub AddTemplateToGroup(ByRef objTemplateListItem As ListViewItem, ByVal TemplateGroup As enTemplateGroup)
10:         On Error GoTo L0
20:         Dim strTemplateGroupName As String = ""
30:         Select Case TemplateGroup
                ' Each case returns one of the group keys that subGetSettings registered.
                Case enTemplateGroup.Caller : strTemplateGroupName = GROUP_CALLERS
40:             Case enTemplateGroup.Technician : strTemplateGroupName = GROUP_TECHNICIANS
50:             Case enTemplateGroup.Supervisor : strTemplateGroupName = GROUP_SUPERVISORS
60:             Case enTemplateGroup.Stakeholder : strTemplateGroupName = GROUP_STAKEHOLDERS
70:         End Select
            ' Groups are looked up by the key string given when they were created, not by the
            ' localized header text.
            objTemplateListItem.Group = Me.lvTemplates.Groups(strTemplateGroupName)
80:         Exit Sub
' Any failure is logged, and that one item keeps its previous group assignment.
L0:
90:         subGlobalErrorHandler(Err, Erl(), "fTemplates.AddTemplateToGroup", "")
        End Sub

        ''' <summary>
        ''' Saves the edits. The template open in the editor is written into tmpMessageTemplates
        ''' first, and only then is the working set assigned to objTeamSettings and persisted as the
        ''' NotificationTemplate setting. Reversing that order would lose the last unsaved edit.
        ''' cmdSave_Click ignores the Boolean result.
        ''' </summary>
        Public Function SaveGlobalSettings() As Boolean
10:         On Error GoTo L0

20:         Call subSaveTemplate(Me.HTMLEditor.Tag)

30:         SaveGlobalSettings = True

40:         objTeamSettings.MessageTemplates = Me.tmpMessageTemplates
50:         objTeamSettings.SaveGlobalSettings(enumSetting.NotificationTemplate)

60:         Exit Function

' Logs the failure. The function's return value is whatever had been assigned before the error.
L0:
70:         subGlobalErrorHandler(Err, Erl(), "SaveGlobalSettings", "")
        End Function

        ''' <summary>
        ''' Writes the subject box and the editor HTML into tmpMessageTemplates for strTemplateKey.
        ''' An empty key means nothing has been loaded yet, so nothing is written. The subject goes
        ''' to a companion key picked by the Select Case. An unknown key gets no subject, but its
        ''' body is still saved. An editor that returns empty HTML, or throws while being read,
        ''' leaves the stored body unchanged rather than blanking it.
        ''' </summary>
        Public Sub subSaveTemplate(ByVal strTemplateKey As String)
40:         On Error GoTo L42
50:         If strTemplateKey = "" Then Exit Sub

60:         Select Case strTemplateKey
                ' Each case pairs a body key with the key its subject is stored under.
                ' lvTemplates_SelectedIndexChanged reads subjects back from the same companion
                ' keys, so a key changed here must change there too.
                Case "NotifyCallerOnNewTicket"
70:                 Me.tmpMessageTemplates.SetValue("NotifyCallerOnNewTicketSubject", Me.txtSubject.Text)
80:             Case "NotifyCallerWhenTicketIsResolved"
90:                 Me.tmpMessageTemplates.SetValue("NotifyCallerWhenTicketIsResolvedSubject", Me.txtSubject.Text)
100:            Case "NotifyCallerWhenTicketIsRejected"
110:                Me.tmpMessageTemplates.SetValue("NotifyCallerWhenTicketIsRejectedSubject", Me.txtSubject.Text)

120:            Case "NotifyTechnicianOnTicketAssignment"
130:                Me.tmpMessageTemplates.SetValue("NotifyTechnicianOnTicketAssignmentSubject", Me.txtSubject.Text)
140:            Case "NotifyTechnicianOnReplyReceived"
150:                Me.tmpMessageTemplates.SetValue("NotifyTechnicianOnReplyReceivedSubject", Me.txtSubject.Text)
160:            Case "NotifyTechnicianOnDueDateLapsed"
170:                Me.tmpMessageTemplates.SetValue("NotifyTechnicianOnDueDateLapsedSubject", Me.txtSubject.Text)
180:            Case "NotifyTechnicianOnRespondDateLapsed"
190:                Me.tmpMessageTemplates.SetValue("NotifyTechnicianOnRespondDateLapsedSubject", Me.txtSubject.Text)
200:            Case "NotifyTechnicianOnTicketReopening"
210:                Me.tmpMessageTemplates.SetValue("NotifyTechnicianOnTicketReopeningSubject", Me.txtSubject.Text)
220:            Case "NotifyAllTechniciansOnNewKBPublication"
230:                Me.tmpMessageTemplates.SetValue("NotifyAllTechniciansOnNewKBPublicationSubject", Me.txtSubject.Text)

240:            Case "NotifySupervisorsOnTicketReopening"
250:                Me.tmpMessageTemplates.SetValue("NotifySupervisorsOnTicketReopeningSubject", Me.txtSubject.Text)
260:            Case "NotifySupervisorsOnSLABreachRespondTime"
270:                Me.tmpMessageTemplates.SetValue("NotifySupervisorsOnSLABreachRespondTimeDefault", Me.txtSubject.Text)
280:            Case "NotifySupervisorsOnSLABreachDueTime"
290:                Me.tmpMessageTemplates.SetValue("NotifySupervisorsOnSLABreachDueTimeSubject", Me.txtSubject.Text)
300:            Case "NotifySupervisorsOnReplyReceived"
310:                Me.tmpMessageTemplates.SetValue("NotifySupervisorsOnReplyReceivedSubject", Me.txtSubject.Text)
320:            Case "NotifySupervisorsOnTicketAssignment"
330:                Me.tmpMessageTemplates.SetValue("NotifySupervisorsOnTicketAssignmentSubject", Me.txtSubject.Text)
340:            Case "NotifySupervisorsOnTicketCompletion"
350:                Me.tmpMessageTemplates.SetValue("NotifySupervisorsOnTicketCompletionSubject", Me.txtSubject.Text)
360:            Case "NotifySupervisorsWhenTicketIsRejected"
370:                Me.tmpMessageTemplates.SetValue("NotifySupervisorsWhenTicketIsRejectedSubject", Me.txtSubject.Text)

380:            Case "NotifyStakeHoldersOnNewTicket"
390:                Me.tmpMessageTemplates.SetValue("NotifyStakeHoldersOnNewTicketSubject", Me.txtSubject.Text)
400:            Case "NotifyStakeHoldersOnTicketCompletion"
410:                Me.tmpMessageTemplates.SetValue("NotifyStakeHoldersOnTicketCompletionSubject", Me.txtSubject.Text)
420:            Case "NotifyStakeHoldersOnDueDateLapsed"
430:                Me.tmpMessageTemplates.SetValue("NotifyStakeHoldersOnDueDateLapsedSubject", Me.txtSubject.Text)
440:            Case "NotifyStakeHoldersOnRespondDateLapsed"
450:                Me.tmpMessageTemplates.SetValue("NotifyStakeHoldersOnRespondDateLapsedSubject", Me.txtSubject.Text)

460:            Case Else

470:        End Select

480:        Dim strContent As String : strContent = ""
490:        On Error Resume Next
500:        strContent = Me.HTMLEditor.HTML
510:        Err.Clear()

520:        On Error GoTo L42
530:        If strContent <> "" Then
540:            Me.tmpMessageTemplates.SetValue(strTemplateKey, strContent)
550:        End If
560:        Exit Sub
' Any failure in SetValue is logged, and the remaining writes for this key are skipped.
L42:
570:        subGlobalErrorHandler(Err, Erl(), "fTemplates.SaveTemplate", "")
        End Sub
        #End Region

        ''' <summary>
        ''' The order matters. subSetCaptions lays out the tag sheet, then subGetSettings fills the
        ''' template list and the editor, then the captions are localized. Under Resume Next a
        ''' failing caption assignment does not stop the later ones.
        ''' </summary>
        Private Sub frmTemplates_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

10:             On Error Resume Next

20:             Me.TopMost = False
30:             subSetCaptions()
40:             subGetSettings()

50:             Me.Text = mLanguages.LANG_TEMPLATES_MANAGER
60:             Me.cmdSave.Text = mLanguages.LANG_SAVE
70:             Me.cmdExit.Text = mLanguages.LANG_EXIT
80:             Me.colTemplates.Text = mLanguages.LANG_lblSelectTemplate
90:             Me.lblTags.Text = mLanguages.LANG_AVAILABLE_VARIABLES
100:            Me.lblTemplateSubject.Text = mLanguages.LANG_lblTemplateSubject
110:            Me.cmdReset.Text = mLanguages.LANG_RESET_ORIGINAL

120:            Err.Clear()
        End Sub

        ''' <summary>
        ''' Saves and closes. The form closes and is disposed even when saving fails, after the
        ''' error handler has reported the problem.
        ''' </summary>
        Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
            ' Flushes the open template and persists the full working set.
            SaveGlobalSettings()
            ' Close runs before Dispose so the form's closing events still fire.
            Me.Close()
            ' After Dispose this instance can't be shown again, so a new form is needed to reopen
            ' the manager.
            Me.Dispose()
        End Sub

        ''' <summary>
        ''' Closes without saving. tmpMessageTemplates is never copied to objTeamSettings on this
        ''' path, so all unsaved edits are discarded.
        ''' </summary>
        Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
            ' No subSaveTemplate call here, unlike the save path.
            Me.Close()
            ' Disposes the form the same way as the save button.
            Me.Dispose()
        End Sub

        ''' <summary>
        ''' Restores the built-in subject (from the language strings) and body (from the embedded
        ''' notification resource) for the selected template, after the user confirms. Only the
        ''' subject box and editor change. The restored text reaches tmpMessageTemplates when the
        ''' selection changes or Save runs, and is discarded if the form is closed with Exit.
        ''' </summary>
        Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdReset.Click

10:             On Error GoTo L42
40:             On Error GoTo L42
50:             If Me.lvTemplates.SelectedItems Is Nothing Then Exit Sub
60:             If Me.lvTemplates.SelectedItems.Count = 0 Then Exit Sub

70:             Dim strTemplateName As String : strTemplateName = Me.lvTemplates.SelectedItems(0).Text
80:             Dim strTemplateKey As String : strTemplateKey = Me.lvTemplates.SelectedItems(0).Name

                ' Replace starts at position 1 with count -1, so every "[TEMPLATE_NAME]" in the
                ' prompt is replaced case-sensitively. OK is the default button, so pressing Enter
                ' resets.
                Dim response As MsgBoxResult
90:             response = MsgBox(Replace(mLanguages.LANG_RESET_TEMPLATE_CONFIRMATION, "[TEMPLATE_NAME]", strTemplateName, 1, -1, CompareMethod.Binary), MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton1)
100:            If response = MsgBoxResult.Ok Then

110:                Select Case strTemplateKey
                        ' Each template key maps to its own language subject and enNotification
                        ' resource. A key not listed falls to Case Else and nothing is reset.
                        Case "NotifyCallerOnNewTicket"
120:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_CALLER_ON_NEW_TICKET
130:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.callerTicketRaisingNotify)

140:                    Case "NotifyCallerWhenTicketIsResolved"
150:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_RESOLUTION
160:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.callerTicketResolutionNotify)

170:                    Case "NotifyCallerWhenTicketIsRejected"
180:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION
190:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.callerTicketRejectionNotify)

200:                    Case "NotifyTechnicianOnTicketAssignment"
210:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT
220:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.technicianTicketAssignmentNotify)

230:                    Case "NotifyTechnicianOnReplyReceived"
240:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED
250:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.technicianTicketReplyNotify)

260:                    Case "NotifyTechnicianOnDueDateLapsed"
270:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED
280:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.technicianTicketDueDateLapsedNotify)

290:                    Case "NotifyTechnicianOnRespondDateLapsed"
300:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED
310:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.technicianTicketStateLapsedNotify)

320:                    Case "NotifyTechnicianOnTicketReopening"
330:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING
340:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.technicianTicketReopeningNotify)

350:                    Case "NotifyAllTechniciansOnNewKBPublication"
360:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_ALL_TECHNICIANS_ON_KB_PUBLICATION
370:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.technicianNewKBNotify)

380:                    Case "NotifySupervisorsOnTicketReopening"
390:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING
400:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.supervisorsTicketReopeningNotify)

410:                    Case "NotifySupervisorsOnSLABreachRespondTime"
420:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME
430:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.supervisorsSLANewRespondTimeBreachNotify)

440:                    Case "NotifySupervisorsOnSLABreachDueTime"
450:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME
460:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.supervisorsSLANewDueTimeBreachNotify)

470:                    Case "NotifySupervisorsOnReplyReceived"
480:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED
490:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.supervisorsNewTicketReplyNotify)

500:                    Case "NotifySupervisorsOnTicketAssignment"
510:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT
520:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.supervisorsNewTicketAssignmentNotify)

530:                    Case "NotifySupervisorsOnTicketCompletion"
540:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION
550:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.supervisorsResolvedTicketNotify)

560:                    Case "NotifySupervisorsWhenTicketIsRejected"
570:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION
580:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.supervisorsRejectedTicketNotify)

590:                    Case "NotifyStakeHoldersOnNewTicket"
600:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET
610:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.stakeHoldersTicketRaisingNotify)

620:                    Case "NotifyStakeHoldersOnTicketCompletion"
630:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION
640:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.stakeHoldersTicketResolutionNotify)

650:                    Case "NotifyStakeHoldersOnDueDateLapsed"
660:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED
670:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.stakeHoldersTicketDueDateLapsedNotify)

680:                    Case "NotifyStakeHoldersOnRespondDateLapsed"
690:                        Me.txtSubject.Text = mLanguages.LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED
700:                        Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.stakeHoldersTicketStateLapsedNotify)

710:                    Case Else

720:                End Select
                End If

730:            Exit Sub
' Logs the failure. A reset that failed partway can leave the subject from the default and the
' body from the edit.
L42:
740:            subGlobalErrorHandler(Err, Erl(), "fTemplates.cmdReset_Click", "")
        End Sub

        ''' <summary>
        ''' Switches the editor to the newly selected template. WinForms raises this event with no
        ''' selection while moving from one item to another, and that call exits early, so the
        ''' editor and Tag keep the old template. On the real selection, the old content is saved
        ''' under the old Tag first. Loading before saving would save the new template's text under
        ''' the old key or lose the edits. The tag sheet then switches to the KB or ticket
        ''' placeholder set, and Tag is set last.
        ''' </summary>
        Private Sub lvTemplates_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvTemplates.SelectedIndexChanged

30:             On Error GoTo L42
40:             If Me.lvTemplates.SelectedItems Is Nothing Then Exit Sub
50:             If Me.lvTemplates.SelectedItems.Count = 0 Then Exit Sub

60:             subSaveTemplate(CStr(Me.HTMLEditor.Tag))

70:             Me.txtSubject.Enabled = True
80:             Me.txtSubject.Text = ""
                ' Holds the stored HTML body for the new key, read after the subject.
                Dim strContent As String
                ' Name holds the database key given in subGetSettings. It becomes the new Tag, so
                ' the next save writes to this template.
                Dim strTemplateKey As String : strTemplateKey = Me.lvTemplates.SelectedItems(0).Name
100:            If strTemplateKey = "NotifyAllTechniciansOnNewKBPublication" Then
110:                EnabledFullConstant(True)
120:            Else
130:                EnabledFullConstant()
140:            End If
150:            Select Case strTemplateKey
                    ' Subject lookups mirror the companion keys in subSaveTemplate. The subject
                    ' box was cleared just before, so a key not listed here shows an empty
                    ' subject.
                    Case "NotifyCallerOnNewTicket"
160:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyCallerOnNewTicketSubject")
170:                Case "NotifyCallerWhenTicketIsResolved"
180:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyCallerWhenTicketIsResolvedSubject")
190:                Case "NotifyCallerWhenTicketIsRejected"
200:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyCallerWhenTicketIsRejectedSubject")

210:                Case "NotifyTechnicianOnTicketAssignment"
220:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyTechnicianOnTicketAssignmentSubject")
230:                Case "NotifyTechnicianOnReplyReceived"
240:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyTechnicianOnReplyReceivedSubject")
250:                Case "NotifyTechnicianOnDueDateLapsed"
260:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyTechnicianOnDueDateLapsedSubject")
270:                Case "NotifyTechnicianOnRespondDateLapsed"
280:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyTechnicianOnRespondDateLapsedSubject")
290:                Case "NotifyTechnicianOnTicketReopening"
300:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyTechnicianOnTicketReopeningSubject")
310:                Case "NotifyAllTechniciansOnNewKBPublication"
320:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyAllTechniciansOnNewKBPublicationSubject")

330:                Case "NotifySupervisorsOnTicketReopening"
340:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifySupervisorsOnTicketReopeningSubject")
350:                Case "NotifySupervisorsOnSLABreachRespondTime"
360:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifySupervisorsOnSLABreachRespondTimeDefault")
370:                Case "NotifySupervisorsOnSLABreachDueTime"
380:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifySupervisorsOnSLABreachDueTimeSubject")
390:                Case "NotifySupervisorsOnReplyReceived"
400:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifySupervisorsOnReplyReceivedSubject")
410:                Case "NotifySupervisorsOnTicketAssignment"
420:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifySupervisorsOnTicketAssignmentSubject")
430:                Case "NotifySupervisorsOnTicketCompletion"
440:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifySupervisorsOnTicketCompletionSubject")
450:                Case "NotifySupervisorsWhenTicketIsRejected"
460:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifySupervisorsWhenTicketIsRejectedSubject")

470:                Case "NotifyStakeHoldersOnNewTicket"
480:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyStakeHoldersOnNewTicketSubject")
490:                Case "NotifyStakeHoldersOnTicketCompletion"
500:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyStakeHoldersOnTicketCompletionSubject")
510:                Case "NotifyStakeHoldersOnDueDateLapsed"
520:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyStakeHoldersOnDueDateLapsedSubject")
530:                Case "NotifyStakeHoldersOnRespondDateLapsed"
540:                    Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("NotifyStakeHoldersOnRespondDateLapsedSubject")

550:                Case Else

560:            End Select


570:            strContent = Me.tmpMessageTemplates.GetValue(strTemplateKey)

580:            Me.HTMLEditor.HTML = strContent
590:            Me.HTMLEditor.Visible = True
600:            Me.HTMLEditor.Tag = strTemplateKey

610:            Exit Sub
' Errors are logged under the label "fTemplates.lstTemplates.Click". If the failure happens before
' Tag is updated, the next save still writes to the previous template's key.
L42:
620:            subGlobalErrorHandler(Err, Erl(), "fTemplates.lstTemplates.Click", "")
        End Sub

End Class
