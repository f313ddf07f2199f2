' Lets the user edit the HTML reply templates in a working copy, shows which placeholder variables
' each template may use, and writes the copy back to the team settings on save. Loading parses the
' stored templates into the working copy and fills the template combo. Each selection change first
' stores the editor's HTML under the template recorded in the editor's Tag, then refills the
' placeholder grid and loads the newly chosen template. The Tag is the shared state that links
' these steps, and it must name the template whose HTML is in the editor. Saving flushes the
' current editor, replaces the team's templates with the working copy and writes them to the local
' cache, while Exit discards the copy.
Imports PeldeNor.TeamIssueTrackerHelper

Public Class frmTemplates

    ''' <summary>
    ''' Working copy that receives all edits; the team settings only get it when SaveGlobalSettings
    ''' assigns it back, so closing through Exit leaves the stored templates unchanged.
    ''' </summary>
    Private tmpMessageTemplates As cReplyTemplates

    ''' <summary>
    ''' Placeholder names for templates below combo index 3, separated by semicolons; each name's
    ''' position must match the line at the same position in TAGS_TICKETS_DESC, because the grid
    ''' pairs them by index.
    ''' </summary>
    Const TAGS_TICKETS As String = "KB_ID;KB_SENDER_NAME;KB_SENDER_EMAIL;KB_SUBJECT;KB_EMAIL_SUBJECT;" & _
                                   "KB_BODY;KB_PROBLEM_CATEGORY;KB_PROBLEM_TYPE;KB_NOW;KB_URL"
    ''' <summary>
    ''' One description per line, split on vbCrLf; it needs at least as many lines as there are
    ''' names, otherwise the note lookup runs past the array and the fill ends in the error handler.
    ''' </summary>
    Const TAGS_TICKETS_DESC As String = "Unique ID of the selected KB article" & vbCrLf & _
                                        "Name of the Sender requesting Suport" & vbCrLf & _
                                        "Email of the Sender requesting support" & vbCrLf & _
                                        "Subject of the selected KB article" & vbCrLf & _
                                        "Subject of the original email" & vbCrLf & _
                                        "Body content of the original email" & vbCrLf & _
                                        "Problem Category of the selected KB article" & vbCrLf & _
                                        "Problem Type of the selected KB article" & vbCrLf & _
                                        "Current Date and time" & vbCrLf & _
                                        "URL of the KB article"

    ''' <summary>
    ''' Placeholder names shown for templates at combo index 3 and above.
    ''' </summary>
    Const TAGS_TICKETS_REPLY As String = "TIT_TICKET_ID;TIT_CALLER_NAME;TIT_CALLER_EMAIL;TIT_CALLER_COMPANY;TIT_CALLER_CONTACT_NUMBER;" & _
                                            "TIT_TECHNICIAN;TIT_SUBJECT;TIT_BODY;TIT_PROBLEM_CATEGORY;TIT_PROBLEM_TYPE;" & _
                                            "TIT_PROBLEM_STATUS;TIT_DUE_DATE;TIT_TICKET_URL;TIT_RESOLVED;TIT_RESOLVED_DATE;TIT_GENERATED_DATE"

    ''' <summary>
    ''' Descriptions for the reply names, paired by position in the same way as the KB set.
    ''' </summary>
    Const TAGS_TICKETS_REPLY_DESC As String = "Unique Identification Number of the Ticket item" & vbCrLf & _
                                        "Name of the Caller requesting Suport" & vbCrLf & _
                                        "Email of the Caller requesting support" & vbCrLf & _
                                        "Company name of the Caller" & vbCrLf & _
                                        "Phone or Mobile number of the Caller" & vbCrLf & _
                                        "Name of the Technician assigned to the Ticket" & vbCrLf & _
                                        "Subject of the Ticket" & vbCrLf & _
                                        "Body content of the Ticket Item" & vbCrLf & _
                                        "Problem Category of the Ticket" & vbCrLf & _
                                        "Problem Type of the Ticket" & vbCrLf & _
                                        "Problem Status of the Ticket" & vbCrLf & _
                                        "Due Date of the Ticket" & vbCrLf & _
                                        "Full URL of the SharePoint Ticket item" & vbCrLf & _
                                        "Resolved state of the Ticket item" & vbCrLf & _
                                        "Date and time the Ticket was resolved" & vbCrLf & _
                                        "Date and Time the Ticket was Generated"

    ''' <summary>
    ''' Sets the localized captions and shapes the placeholder grid as a single column without row
    ''' headers, 25 pixels narrower than the control, then fills it with the KB placeholders. Errors
    ''' are ignored throughout, so a failing caption or grid setting does not stop the form from
    ''' loading.
    ''' </summary>
    Sub subSetCaptions()
10:     On Error Resume Next

20:     Me.Text = LANG_REPLY_TEMPLATES
30:     Me.cmdSave.Text = LANG_SAVE
40:     Me.cmdExit.Text = LANG_EXIT
50:     Me.cmdReset.Text = LANG_RESET_ORIGINAL
60:     Me.lblSelectTemplate.Text = LANG_lblSelectTemplate
70:     Me.lblTags.Text = LANG_AVAILABLE_VARIABLES


80:     With Me.fpsTags.ActiveSheet
90:         .ColumnCount = 1
100:        .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
110:        .RowHeaderVisible = False
120:        .ColumnHeader.Cells(0, 0).Text = LANG_PLACEHOLDER_VARIABLES
130:        .Columns(0).Width = Me.fpsTags.Width - 25
140:    End With

150:    EnabledFullConstant()
160:    TopMost = False
170:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Fills the grid with the KB placeholders used by templates below index 3.
    ''' </summary>
    Private Sub EnabledFullConstant()
        PopulateList(TAGS_TICKETS, TAGS_TICKETS_DESC)
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Fills the grid with the ticket reply placeholders used by templates from index 3 up.
    ''' </summary>
    Private Sub EnabledFullConstantReply()
        PopulateListReply(TAGS_TICKETS_REPLY, TAGS_TICKETS_REPLY_DESC)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Sizes the grid for the built-in names plus every custom field, every custom list, and both
    ''' names of each parent list, then writes the rows. With the ten KB names, two custom fields,
    ''' one custom list and one parent list, the count is 9 + 1 + 2 + 1 + 2 = 15. Rows 0 to 9 hold
    ''' the names with their descriptions as locked sticky notes, rows 10 and 11 the fields, row 12
    ''' the list, and rows 13 and 14 the parent and child names. Blank names are skipped without
    ''' using a row, which leaves trailing rows empty.
    ''' </summary>
    Public Sub PopulateListReply(ByVal strKeywords As String, ByVal strKeywordsDescription As String)
10:     Dim strKeyword As Object
20:     Dim strKeywordsDesc As Object
30:     Dim lngUbound As Integer
40:     Dim intCount As Integer = 0

50:
60:     On Error GoTo PROC_ERR

70:     strKeyword = Split(strKeywords, ";")
80:     lngUbound = UBound(strKeyword)
90:     fpsTags.ActiveSheet.RowCount = lngUbound + 1 + mVariables.objTeamSettings.objCustomFields.dicList.Count + mVariables.objTeamSettings.objCustomLists.DicList.Count + (mVariables.objTeamSettings.objParentLists.DicList.Count * 2)
100:    fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)

110:    If lngUbound > 0 Then
120:        strKeywordsDesc = Split(strKeywordsDescription, vbCrLf)
130:        Dim ubounds As Long = UBound(strKeywordsDesc)
140:        For intCount = LBound(strKeyword) To UBound(strKeyword)
150:            fpsTags.ActiveSheet.SetText(intCount, 0, strKeyword(intCount))
160:            fpsTags.ActiveSheet.Cells(intCount, 0).Note = strKeywordsDesc(intCount)
170:            fpsTags.ActiveSheet.Cells(intCount, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
180:            fpsTags.ActiveSheet.Cells(intCount, 0).Locked = True
190:        Next
200:    Else
210:        fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
220:        fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
230:        fpsTags.ActiveSheet.Cells(intCount, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
240:    End If

250:    If mVariables.objTeamSettings.objCustomFields.dicList.Count > 0 Then
260:        Dim objCustomField As cCustomField
270:        For Each objCustomField In mVariables.objTeamSettings.objCustomFields.dicList.Values
280:            If Trim(objCustomField.Name) <> "" Then
290:                fpsTags.ActiveSheet.SetText(intCount, 0, GetCustomField_PlaceHolderName(objCustomField.Name))
300:                intCount += 1
310:            End If
320:        Next
330:    End If

340:    If mVariables.objTeamSettings.objCustomLists.DicList.Count > 0 Then
350:        Dim objCustomList As cSingleList
360:        For Each objCustomList In mVariables.objTeamSettings.objCustomLists.DicList.Values
370:            If Trim(objCustomList.ListName) <> "" Then
380:                fpsTags.ActiveSheet.SetText(intCount, 0, GetCustomField_PlaceHolderName(objCustomList.ListName))
390:                intCount += 1
400:            End If
410:        Next
420:    End If

430:    If mVariables.objTeamSettings.objParentLists.DicList.Count > 0 Then
440:        Dim objCustomList As cSingleList
450:        For Each objCustomList In mVariables.objTeamSettings.objParentLists.DicList.Values
460:            If Trim(objCustomList.ListName) <> "" Then
470:                fpsTags.ActiveSheet.SetText(intCount, 0, GetCustomField_PlaceHolderName(objCustomList.ListName))
480:                intCount += 1
490:            End If
500:            If Trim(objCustomList.ChildName) <> "" Then
510:                fpsTags.ActiveSheet.SetText(intCount, 0, GetCustomField_PlaceHolderName(objCustomList.ChildName))
520:                intCount += 1
530:            End If
540:        Next
550:    End If

560:    Exit Sub
' Reports through the shared handler with the routine name and the failing line label from Erl;
' the grid keeps whatever rows were written before the error.
PROC_ERR:
570:    subGlobalErrorHandler(Err, Erl, "fTemplates.PopulateListReply", "")
    End Sub

    ''' <summary>
    ''' Same steps as PopulateListReply, differing only in the routine name passed to the error
    ''' handler. The For loop exits with intCount one past the last built-in name, and that is where
    ''' the custom placeholder rows start. Custom rows get their text from
    ''' GetCustomField_PlaceHolderName but no note and no lock. ClearRange blanks only the first 50
    ''' rows.
    ''' </summary>
    Public Sub PopulateList(ByVal strKeywords As String, ByVal strKeywordsDescription As String)
10:     Dim strKeyword As Object
20:     Dim strKeywordsDesc As Object
30:     Dim lngUbound As Integer
40:     Dim intCount As Integer = 0

50:
60:     On Error GoTo PROC_ERR

70:     strKeyword = Split(strKeywords, ";")
80:     lngUbound = UBound(strKeyword)
90:     fpsTags.ActiveSheet.RowCount = lngUbound + 1 + mVariables.objTeamSettings.objCustomFields.dicList.Count + mVariables.objTeamSettings.objCustomLists.DicList.Count + (mVariables.objTeamSettings.objParentLists.DicList.Count * 2)
100:    fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)

110:    If lngUbound > 0 Then
120:        strKeywordsDesc = Split(strKeywordsDescription, vbCrLf)
130:        Dim ubounds As Long = UBound(strKeywordsDesc)
140:        For intCount = LBound(strKeyword) To UBound(strKeyword)
150:            fpsTags.ActiveSheet.SetText(intCount, 0, strKeyword(intCount))
160:            fpsTags.ActiveSheet.Cells(intCount, 0).Note = strKeywordsDesc(intCount)
170:            fpsTags.ActiveSheet.Cells(intCount, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
180:            fpsTags.ActiveSheet.Cells(intCount, 0).Locked = True
190:        Next
200:    Else
210:        fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
220:        fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
230:        fpsTags.ActiveSheet.Cells(intCount, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
240:    End If

250:    If mVariables.objTeamSettings.objCustomFields.dicList.Count > 0 Then
260:        Dim objCustomField As cCustomField
270:        For Each objCustomField In mVariables.objTeamSettings.objCustomFields.dicList.Values
280:            If Trim(objCustomField.Name) <> "" Then
290:                fpsTags.ActiveSheet.SetText(intCount, 0, GetCustomField_PlaceHolderName(objCustomField.Name))
300:                intCount += 1
310:            End If
320:        Next
330:    End If

340:    If mVariables.objTeamSettings.objCustomLists.DicList.Count > 0 Then
350:        Dim objCustomList As cSingleList
360:        For Each objCustomList In mVariables.objTeamSettings.objCustomLists.DicList.Values
370:            If Trim(objCustomList.ListName) <> "" Then
380:                fpsTags.ActiveSheet.SetText(intCount, 0, GetCustomField_PlaceHolderName(objCustomList.ListName))
390:                intCount += 1
400:            End If
410:        Next
420:    End If

430:    If mVariables.objTeamSettings.objParentLists.DicList.Count > 0 Then
440:        Dim objCustomList As cSingleList
450:        For Each objCustomList In mVariables.objTeamSettings.objParentLists.DicList.Values
460:            If Trim(objCustomList.ListName) <> "" Then
470:                fpsTags.ActiveSheet.SetText(intCount, 0, GetCustomField_PlaceHolderName(objCustomList.ListName))
480:                intCount += 1
490:            End If
500:            If Trim(objCustomList.ChildName) <> "" Then
510:                fpsTags.ActiveSheet.SetText(intCount, 0, GetCustomField_PlaceHolderName(objCustomList.ChildName))
520:                intCount += 1
530:            End If
540:        Next
550:    End If

560:    Exit Sub
' Any failure lands here, including a description list shorter than the name list.
PROC_ERR:
570:    subGlobalErrorHandler(Err, Erl, "fTemplates.PopulateList", "")
    End Sub

    ''' <summary>
    ''' Order matters here: the editor still holds the previous template and its Tag still names it,
    ''' so that template is stored before anything else changes. Indices 3 and up get the ticket
    ''' reply placeholders, and lower ones get the KB set. The new template is looked up in the
    ''' working copy by its display name. The Tag moves to the new index only when the HTML was
    ''' accepted, so after a failed load the next save still writes the editor's content to the
    ''' template it came from.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
10:     Dim strContent As String

20:     On Error GoTo PROC_ERR

30:     Call subSaveTemplate(HTMLEditor.Tag)
40:     If cmbTemplate.SelectedIndex >= 3 Then
50:         Call EnabledFullConstantReply()
60:     Else
70:         Call EnabledFullConstant()
80:     End If

90:     strContent = tmpMessageTemplates.GetValue(REPLY_MESSAGETEMPLATE_DISPLAY(cmbTemplate.SelectedIndex))

100:    On Error Resume Next
110:    HTMLEditor.HTML = strContent
120:    If Err.Number = 0 Then
130:        HTMLEditor.Visible = True
140:        HTMLEditor.Tag = cmbTemplate.SelectedIndex
150:    End If

160:    Exit Sub
' Errors from the save, the grid refill or the template lookup come here; errors from the HTML
' assignment are swallowed instead by the Resume Next above it.
PROC_ERR:
170:    subGlobalErrorHandler(Err, Erl, "fTemplates.lstTemplates.Click", "")
    End Sub

    ''' <summary>
    ''' Builds the working copy from the stored template string, passes it to
    ''' subLoadDefaultReplyTemplates, and lists every display name in the combo so that combo index
    ''' equals array index. The Tag is set to "0" before SelectedIndex is set to 0, because that
    ''' selection can raise SelectedIndexChanged, which first saves the editor into the template the
    ''' Tag names. The editor is then filled from the team settings' ReplyTemplates entry for the
    ''' first display name rather than from the working copy.
    ''' </summary>
    Sub subGetSettings()
10:     On Error GoTo PROC_ERR

50:     tmpMessageTemplates = New cReplyTemplates
60:     tmpMessageTemplates.FromString(mVariables.objTeamSettings.strReplyTemplates)
70:     subLoadDefaultReplyTemplates(tmpMessageTemplates)

80:     For lngCount = LBound(REPLY_MESSAGETEMPLATE_DISPLAY) To UBound(REPLY_MESSAGETEMPLATE_DISPLAY)
90:         Dim strDisplay As String = REPLY_MESSAGETEMPLATE_DISPLAY(lngCount)
100:        cmbTemplate.Items.Add(strDisplay)
110:    Next

120:    HTMLEditor.Tag = "0"
130:    cmbTemplate.SelectedIndex = 0
140:    Dim strContent As String = mVariables.objTeamSettings.ReplyTemplates.GetValue(REPLY_MESSAGETEMPLATE_DISPLAY(0))
150:    HTMLEditor.HTML = strContent

160:    Exit Sub
' Any parse, default-loading or combo error ends loading here and is passed to the shared handler
' with its line label.
PROC_ERR:
170:    subGlobalErrorHandler(Err, Erl, "fTemplates.LoadSettings", "")
    End Sub

    ''' <summary>
    ''' Flushes the open editor into the working copy, then hands that object to the team settings
    ''' and writes it to the local cache.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo PROC_ERR

20:     Call subSaveTemplate(HTMLEditor.Tag)
30:     SaveGlobalSettings = True
40:     mVariables.objTeamSettings.ReplyTemplates = tmpMessageTemplates
50:     mVariables.objTeamSettings.SaveReplyTemplatesToLocalCache()

60:     Exit Function
' Errors from the flush, the assignment or the cache write are passed to the shared handler.
PROC_ERR:
70:     subGlobalErrorHandler(Err, Erl, "SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Stores the editor's HTML under the display name at the index given as text, normally the
    ''' editor's Tag. An empty or non-numeric index does nothing, and an empty editor, or one whose
    ''' HTML cannot be read, stores nothing, so clearing the editor never blanks a saved template.
    ''' Example: Tag "3" with HTML present sets the value for REPLY_MESSAGETEMPLATE_DISPLAY(3).
    ''' </summary>
    Sub subSaveTemplate(ByVal strTemplate As String)

40:     On Error GoTo PROC_ERR

50:     If strTemplate = "" Then Exit Sub

        ' The index arrives as text because the Tag holds either the string "0" or a selected
        ' index; IsNumeric guards the implicit conversion below.
        Dim intIndex As Integer
60:     If IsNumeric(strTemplate) = True Then
70:         intIndex = strTemplate
80:     Else
90:         Exit Sub
100:    End If

110:    Dim strValue As String = ""
120:    On Error Resume Next
130:    strValue = HTMLEditor.HTML
140:    Err.Clear()
150:    On Error GoTo PROC_ERR
160:    If strValue <> "" Then
170:        tmpMessageTemplates.SetValue(REPLY_MESSAGETEMPLATE_DISPLAY(intIndex), strValue)
180:    End If

190:    Exit Sub

' An index outside REPLY_MESSAGETEMPLATE_DISPLAY or a failing SetValue ends here.
PROC_ERR:
200:    subGlobalErrorHandler(Err, Erl, "fTemplates.SaveTemplate", "")
    End Sub
    ''' <summary>
    ''' Captions run first so the grid has its single column before loading selects template 0 and
    ''' refills it; any error is cleared so the form still opens.
    ''' </summary>
    Private Sub frmTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error Resume Next
20:     Me.TopMost = False
30:     subSetCaptions()
40:     subGetSettings()
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Commits the edits, including the template still open in the editor, before closing and
    ''' disposing the form.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        SaveGlobalSettings()
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Closes without calling SaveGlobalSettings, so every edit in the working copy is dropped.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' After the user confirms a localized message that carries the template name, replaces only
    ''' the editor's HTML with the built-in default for the selected template. Nothing is stored
    ''' until the selection changes or Save is pressed, at which point subSaveTemplate writes the
    ''' default; Exit still discards it.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
10:     On Error GoTo PROC_ERR

20:     Dim answer As MsgBoxResult = MsgBox(Replace(LANG_RESET_TEMPLATE_CONFIRMATION, "[TEMPLATE_NAME]", Me.cmbTemplate.Text), MsgBoxStyle.OkCancel)
30:     If answer = MsgBoxResult.Ok Then
40:         Select Case Me.cmbTemplate.SelectedIndex
                ' Indices 0 to 4 each map to one default resource, and any other index leaves the
                ' editor unchanged.
                Case 0
50:                 Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_SEND_KB)
60:             Case 1
70:                 Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_SEND_TICKET_KB)
80:             Case 2
90:                 Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_SEND_ESCALATION)
100:            Case 3
110:                Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_REPLY_TICKET)
120:            Case 4
130:                Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_REPLY_TICKET_WELCOME)
            End Select
140:    End If

150:    Exit Sub
' Errors from the message box or the resource extraction are passed to the shared handler.
PROC_ERR:
160:    subGlobalErrorHandler(Err, Erl, "fReplyTemplates.cmdReset_Click", "")
    End Sub
End Class
