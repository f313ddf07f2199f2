' Lets the user edit reply message templates in an HTML editor, alongside a grid listing the
' placeholder variables a template can use. On load the form sets its captions and fills the
' variable grid. It then builds a working copy of the templates from the team settings and fills
' the template combo. The editor's Tag holds the index of the template currently shown, so each
' switch first writes the editor back to the working copy under the old index and then loads the
' new one. Save commits the working copy to the team settings and the local cache, while Exit
' closes without touching them.
Imports PeldeNor.PersonalKBSPHelper

Public Class frmReplyTemplates
    ''' <summary>
    ''' Working copy of all reply templates, created in subGetSettings; edits stay here until
    ''' SaveGlobalSettings assigns it back to the team settings.
    ''' </summary>
    Dim tmpMessageTemplates As cReplyTemplates
    ''' <summary>
    ''' Semicolon-separated placeholder names; position n must match line n of TAGS_TICKETS_DESC,
    ''' because the grid pairs them by index.
    ''' </summary>
    Const TAGS_TICKETS As String = "KB_ID;KB_SENDER_NAME;KB_SENDER_EMAIL;KB_SUBJECT;KB_EMAIL_SUBJECT;KB_BODY;KB_PROBLEM_CATEGORY;KB_PROBLEM_TYPE;KB_NOW"
    ''' <summary>
    ''' One description per line, split on vbCrLf and shown as the note of the matching tag cell.
    ''' </summary>
    Const TAGS_TICKETS_DESC As String = "Unique ID of the selected KB article" & vbCrLf & _
                                        "Name of the Sender requesting Suport" & vbCrLf & _
                                        "Email of the Sender requesting support" & vbCrLf & _
                                        "Subject of the selected KB article" & vbCrLf & _
                                        "Subject of the original email" & vbCrLf & _
                                        "Body content of the original email" & vbCrLf & _
                                        "Problem Category of the selected KB article" & vbCrLf & _
                                        "Problem Type of the selected KB article" & vbCrLf & _
                                        "Current Date and time"
    ''' <summary>
    ''' Localises the form texts, sets the tag grid to a single column without row headers, 25
    ''' pixels narrower than the control, and then fills it; any error is ignored so the form can
    ''' still open.
    ''' </summary>
    Public Sub subSetCaptions()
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
140:
        End With
150:    Call EnabledFullConstant()
160:    Me.TopMost = False
170:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Refills the variable grid with the fixed ticket tags followed by the team's custom
    ''' placeholders; it is called on load and on each template switch.
    ''' </summary>
    Private Sub EnabledFullConstant() 'Full list of Customfields as we are enabling constants.
        PopulateList(TAGS_TICKETS, TAGS_TICKETS_DESC)
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Same grid-filling steps as PopulateList, but errors are reported under its own name.
    ''' </summary>
    Sub PopulateListReply(ByVal strKeywords As String, ByVal strKeywordsDescription As String)
        ' Shared row cursor: the tag loop leaves it one past the last tag, and the custom field
        ' and list loops keep writing from there.
        Dim i As Integer
10:
20:
30:
40:
50:
60:     On Error GoTo [catch]
70:     Dim strOptions As Object = Split(strKeywords, ";")
80:     Dim nMax As Integer = UBound(strOptions)
90:     Me.fpsTags.ActiveSheet.RowCount = nMax + 1 + mVariables.objTeamSettings.objCustomFields.dicList.Count + mVariables.objTeamSettings.objCustomLists.DicList.Count
100:    Call Me.fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)
110:    If nMax > 0 Then
120:        Dim strOptionDescription As Object = Split(strKeywordsDescription, vbCrLf)
130:        Dim nMax_Description As Integer = UBound(strOptionDescription)
140:        For i = LBound(strOptions) To UBound(strOptions)
150:            Me.fpsTags.ActiveSheet.SetText(i, 0, strOptions(i))
160:            Me.fpsTags.ActiveSheet.Cells(i, 0).Note = strOptionDescription(i)
170:            Me.fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
180:            Me.fpsTags.ActiveSheet.Cells(i, 0).Locked = True
190:
            Next i
200:
        Else
210:        Me.fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
220:        Me.fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
230:        Me.fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
240:
        End If
        'Now Custom Fields
250:    If mVariables.objTeamSettings.objCustomFields.dicList.Count > 0 Then
260:        Dim CF As cCustomField
270:        For Each CF In mVariables.objTeamSettings.objCustomFields.dicList.Values
280:            If Trim(CF.Name) <> "" Then
290:                Me.fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(CF.Name))
300:                i = i + 1
310:
                End If
320:
            Next CF
330:
        End If
340:    If mVariables.objTeamSettings.objCustomLists.DicList.Count > 0 Then
350:        Dim CL As cCustomList
360:        For Each CL In mVariables.objTeamSettings.objCustomLists.DicList.Values
370:            If Trim(CL.Name) <> "" Then
380:                Me.fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(CL.Name))
390:                i = i + 1
400:
                End If
410:
            Next CL
420:
        End If
560:    Exit Sub
' Reports the failure with the last line label reached (Erl), so the failing step can be found.
[catch]:
570:    subGlobalErrorHandler(Err, Erl(), "fTemplates.PopulateListReply", "")
    End Sub

    ''' <summary>
    ''' Writes each tag into its own row with its description as a locked sticky note, then adds
    ''' placeholder names for non-blank custom fields and custom lists. Example: the 9 ticket tags
    ''' give nMax = 8, so the row count is 9 plus both custom counts, and custom placeholders start
    ''' at row 9. The description text needs at least as many lines as there are tags, or the index
    ''' raises an error and control goes to the handler.
    ''' </summary>
    Sub PopulateList(ByVal strKeywords As String, ByVal strKeywordsDescription As String)
        ' Row index; after the For loop it equals nMax + 1, which is the first row for custom
        ' placeholders.
        Dim i As Integer
10:
20:
30:
40:
50:
60:     On Error GoTo [catch]
70:     Dim strOptions As Object = Split(strKeywords, ";")
80:     Dim nMax As Integer = UBound(strOptions)
90:     Me.fpsTags.ActiveSheet.RowCount = nMax + 1 + mVariables.objTeamSettings.objCustomFields.dicList.Count + mVariables.objTeamSettings.objCustomLists.DicList.Count
100:    Call Me.fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)
110:    If nMax > 0 Then
120:        Dim strOptionDescription As Object = Split(strKeywordsDescription, vbCrLf)
130:        Dim nMax_Description As Integer = UBound(strOptionDescription)
140:        For i = LBound(strOptions) To UBound(strOptions)
150:            Me.fpsTags.ActiveSheet.SetText(i, 0, strOptions(i))
160:            Me.fpsTags.ActiveSheet.Cells(i, 0).Note = strOptionDescription(i)
170:            Me.fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
180:            Me.fpsTags.ActiveSheet.Cells(i, 0).Locked = True
190:
            Next i
200:
        Else
210:        Me.fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
220:        Me.fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
230:        Me.fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
240:
        End If
        'Now Custom Fields
250:    If mVariables.objTeamSettings.objCustomFields.dicList.Count > 0 Then
260:        Dim CF As cCustomField
270:        For Each CF In mVariables.objTeamSettings.objCustomFields.dicList.Values
280:            If Trim(CF.Name) <> "" Then
290:                Me.fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(CF.Name))
300:                i = i + 1
310:
                End If
320:
            Next CF
330:
        End If
340:    If mVariables.objTeamSettings.objCustomLists.DicList.Count > 0 Then
350:        Dim CL As cCustomList
360:        For Each CL In mVariables.objTeamSettings.objCustomLists.DicList.Values
370:            If Trim(CL.Name) <> "" Then
380:                Me.fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(CL.Name))
390:                i = i + 1
400:
                End If
410:
            Next CL
420:
        End If
560:    Exit Sub
' Logs the error with the label of the step that failed.
[catch]:
570:    subGlobalErrorHandler(Err, Erl(), "fTemplates.PopulateList", "")
    End Sub

    ''' <summary>
    ''' Saves the editor under the previous index kept in Tag before loading the new template, so
    ''' that edits are not lost on switching. If setting the HTML fails, the editor stays hidden and
    ''' Tag keeps the old index, so the next switch saves into that old slot.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
10:
20:     On Error GoTo [catch]
30:     subSaveTemplate(Me.HTMLEditor.Tag)
70:     Call EnabledFullConstant()
90:     Dim strTemplate As String = tmpMessageTemplates.GetValue(mReplyNotifications.REPLY_MESSAGETEMPLATE_DISPLAY(Me.cmbTemplate.SelectedIndex))
100:    On Error Resume Next
110:    Me.HTMLEditor.HTML = strTemplate
120:    If Err.Number = 0 Then
130:        Me.HTMLEditor.Visible = True
140:        Me.HTMLEditor.Tag = Me.cmbTemplate.SelectedIndex
150:
        End If
160:    Exit Sub
' Logs the error under a name that differs from the handler's.
[catch]:
170:    subGlobalErrorHandler(Err, Erl(), "fTemplates.lstTemplates.Click", "")
    End Sub
    ''' <summary>
    ''' Parses the stored template string into the working copy and fills in defaults. It adds the
    ''' display names in array order, so that a combo index equals the index into
    ''' REPLY_MESSAGETEMPLATE_DISPLAY. Setting SelectedIndex fires the change handler, which loads
    ''' template 0 from the working copy; the editor is then set again from the team settings.
    ''' </summary>
    Sub subGetSettings()
10:     On Error GoTo [catch]
20:
30:
40:
50:     tmpMessageTemplates = New cReplyTemplates
60:     tmpMessageTemplates.FromString(mVariables.objTeamSettings.strReplyTemplates)
70:     Call subLoadDefaultReplyTemplates(tmpMessageTemplates)
        ' Loop index and the display name being added to the combo.
        Dim intCount As Integer, strItem As String
80:     For intCount = LBound(mReplyNotifications.REPLY_MESSAGETEMPLATE_DISPLAY) To UBound(mReplyNotifications.REPLY_MESSAGETEMPLATE_DISPLAY)
90:         strItem = mReplyNotifications.REPLY_MESSAGETEMPLATE_DISPLAY(intCount)
100:        Me.cmbTemplate.Items.Add(strItem)
110:
        Next
120:    Me.HTMLEditor.Tag = "0"
130:    Me.cmbTemplate.SelectedIndex = 0
140:    Dim strTemplate As String = mVariables.objTeamSettings.ReplyTemplates.GetValue(mReplyNotifications.REPLY_MESSAGETEMPLATE_DISPLAY(0))
150:    Me.HTMLEditor.HTML = strTemplate
160:    Exit Sub
' Logs the error under the name LoadSettings.
[catch]:
170:    subGlobalErrorHandler(Err, Erl(), "fTemplates.LoadSettings", "")
    End Sub
    ''' <summary>
    ''' Flushes the editor into the working copy, then replaces the team settings templates with it
    ''' and writes them to the local cache.
    ''' </summary>
    Function SaveGlobalSettings() As Boolean
10:     On Error GoTo [catch]
20:     subSaveTemplate(Me.HTMLEditor.Tag)
30:     SaveGlobalSettings = True
40:     mVariables.objTeamSettings.ReplyTemplates = tmpMessageTemplates
50:     mVariables.objTeamSettings.SaveReplyTemplatesToLocalCache()
60:     Exit Function
' Logs the error; the result stays False if the failure comes before it is set.
[catch]:
70:     subGlobalErrorHandler(Err, Erl(), "SaveGlobalSettings", "")
    End Function
    ''' <summary>
    ''' Takes the editor Tag. An empty or non-numeric value means no template has been loaded yet,
    ''' so nothing is saved. Example: Tag "2" stores the editor HTML under
    ''' REPLY_MESSAGETEMPLATE_DISPLAY(2). Empty editor content never overwrites a stored template.
    ''' </summary>
    Sub subSaveTemplate(ByVal strTemplate As String)
        ' Index into the display-name array, converted from the Tag text.
        Dim idxTemplate As Integer
10:
20:
30:
40:     On Error GoTo [catch]
50:     If strTemplate = "" Then Exit Sub
60:     If IsNumeric(strTemplate) Then
70:         idxTemplate = strTemplate
80:
        Else
90:         Exit Sub
100:
        End If
110:    Dim strContent As String = ""
120:    On Error Resume Next
130:    strContent = Me.HTMLEditor.HTML
140:    Err.Clear()
150:    On Error GoTo [catch]
160:    If strContent <> "" Then
170:        tmpMessageTemplates.SetValue(mReplyNotifications.REPLY_MESSAGETEMPLATE_DISPLAY(idxTemplate), strContent)
180:
        End If
190:    Exit Sub
' Logs the error with its line label.
[catch]:
200:    subGlobalErrorHandler(Err, Erl(), "fTemplates.SaveTemplate", "")
    End Sub

    ''' <summary>
    ''' Captions first, so that the grid is set up before subGetSettings loads the templates and
    ''' triggers the first refresh.
    ''' </summary>
    Private Sub frmTemplates_Load(sender As Object, e As System.EventArgs) Handles Me.Load
10:     On Error Resume Next
20:     Me.TopMost = False
30:     Call subSetCaptions()
40:     Call subGetSettings()
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Commits the edits, including the template currently open, then closes and releases the form.
    ''' </summary>
    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Call SaveGlobalSettings()
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Closes without saving; the working copy is dropped and the team settings keep their previous
    ''' templates.
    ''' </summary>
    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' After the user confirms, loads the built-in resource text for the selected template into the
    ''' editor only. The change reaches the working copy on the next template switch or Save;
    ''' indices above 2 have no built-in text and are left unchanged.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
10:     On Error GoTo [Catch]

20:     Dim resp As MsgBoxResult = MsgBox(Replace(LANG_RESET_TEMPLATE_CONFIRMATION, "[TEMPLATE_NAME]", Me.cmbTemplate.Text), MsgBoxStyle.OkCancel)

30:     If resp = MsgBoxResult.Ok Then
40:         Select Case Me.cmbTemplate.SelectedIndex
                ' Combo indices map to the resource texts in display-array order, so reordering
                ' REPLY_MESSAGETEMPLATE_DISPLAY would need these cases changed as well.
                Case 0
50:                 Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.ASSIGN_FOR)
60:
                Case 1
70:                 Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.ASSIGN_KB)
80:
                Case 2
90:                 Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.STATUS_CHANGE)
140:
            End Select
        End If

150:    Exit Sub
' Reports a failed reset, for example an error while loading the resource text.
[Catch]:
160:    subGlobalErrorHandler(Err, Erl(), "fReplyTemplates.cmdReset_Click", "")

    End Sub

End Class
