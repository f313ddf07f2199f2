Imports FarPoint.Win
Imports PeldeNor.PelviVanHelper
Imports PeldeNor.PelviVanHelper.enNotification


''' <summary>
''' Edits the HTML reply templates and shows the placeholder variables they can use.
''' </summary>
Public Class frmTemplates
    'Create a list of TMP_TAGS constants for the relevant tags in case we decide to change the content on the window
    Private Const TAGS_TICKETS As String = "KB_ID;KB_SENDER_NAME;KB_SENDER_EMAIL;KB_SUBJECT;KB_EMAIL_SUBJECT;KB_BODY;KB_PROBLEM_CATEGORY;KB_PROBLEM_TYPE;KB_NOW"
    ''' <summary>
    ''' Holds one CRLF-separated line per tag in TAGS_TICKETS, in the same order. PopulateList pairs
    ''' them by position, so both constants need the same count (9) and order.
    ''' </summary>
    Private Const TAGS_TICKETS_DESC As String = "Unique ID of the selected KB article" & Chr(13) & Chr(10) _
                                        & "Name of the Sender requesting Suport" & Chr(13) & Chr(10) _
                                        & "Email of the Sender requesting support" & Chr(13) & Chr(10) _
                                        & "Subject of the selected KB article" & Chr(13) & Chr(10) _
                                        & "Subject of the original email" & Chr(13) & Chr(10) _
                                        & "Body content of the original email" & Chr(13) & Chr(10) _
                                        & "Problem Category of the selected KB article" & Chr(13) & Chr(10) _
                                        & "Problem Type of the selected KB article" & Chr(13) & Chr(10) _
                                        & "Current Date and time"

    ''' <summary>
    ''' Working copy of all templates. Edits collect here until Save copies it into the team
    ''' settings.
    ''' </summary>
    Private tmpMessageTemplates As cReplyTemplates

    ''' <summary>
    ''' Errors are ignored so one missing caption does not stop the rest. The column is 25 pixels
    ''' narrower than the grid.
    ''' </summary>
    Public Sub subSetCaptions()
10:     On Error Resume Next

20:     Text = LANG_REPLY_TEMPLATES

30:     cmdSave.Text = LANG_SAVE
40:     cmdExit.Text = LANG_EXIT
50:     cmdReset.Text = LANG_RESET_ORIGINAL

60:     lblSelectTemplate.Text = LANG_lblSelectTemplate
70:     lblTags.Text = LANG_AVAILABLE_VARIABLES

80:     With fpsTags.ActiveSheet
90:         .ColumnCount = 1
100:        .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
110:        .RowHeaderVisible = False
120:        .ColumnHeader.Cells.Item(0, 0).Text = LANG_PLACEHOLDER_VARIABLES
130:        .Columns(0).Width = Me.fpsTags.Width - 25
140:    End With
150:    Call EnabledFullConstant()

160:    TopMost = False
170:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the tag list from the built-in ticket tags plus the current custom fields and
    ''' lists.
    ''' </summary>
    Private Sub EnabledFullConstant()
        PopulateList(TAGS_TICKETS, TAGS_TICKETS_DESC)
        Err.Clear()
    End Sub


    ''' <summary>
    ''' Fills the grid the same way as PopulateList: built-in tags with popup notes, then custom
    ''' field and list placeholders after them.
    ''' </summary>
    Public Sub PopulateListReply(strKeywords As String, strKeywordsDescription As String)
        Dim vTmp As Object    'variant
        Dim i As Integer
        Dim intMax As Integer
        Dim vTmpDescription As Object 'variant

10:     On Error GoTo PROC_ERR

20:     'Parse the keywords string into an array
30:     vTmp = Split(strKeywords, ";")

40:     intMax = UBound(vTmp)

50:     'add 1 to ubound for row count
60:     With fpsTags.ActiveSheet
70:         .RowCount = (intMax + 1) + PelviVanHelper.mVariables.objTeamSettings.objCustomFields.dicList.Count + PelviVanHelper.mVariables.objTeamSettings.objCustomLists.DicList.Count
80:         .ClearRange(0, 0, 50, 0, True)
90:     End With

100:    If intMax > 0 Then
            'if there are multiple tags
110:        'if there has been supplied a matching description for each tag, then add the descriptions as the cell note
120:        vTmpDescription = Split(strKeywordsDescription, Chr(13) & Chr(10))

130:        intMax = UBound(vTmpDescription)

140:        For i = LBound(vTmp) To UBound(vTmp)
150:            fpsTags.ActiveSheet.SetText(i, 0, vTmp(i))
160:            fpsTags.ActiveSheet.Cells.Item(i, 0).Note = vTmpDescription(i)
170:            fpsTags.ActiveSheet.Cells.Item(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote
180:            fpsTags.ActiveSheet.Cells.Item(i, 0).Locked = True
190:        Next
200:    Else
210:        fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
220:        fpsTags.ActiveSheet.Cells.Item(0, 0).Note = strKeywordsDescription
230:        fpsTags.ActiveSheet.Cells.Item(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote
240:    End If

        'Add the custom fields
250:    If PelviVanHelper.mVariables.objTeamSettings.objCustomFields.dicList.Count > 0 Then
            ' i advances only when a row is written, so rows stay contiguous after skipped blank
            ' names.
            Dim clField As cCustomField

260:        For Each clField In PelviVanHelper.mVariables.objTeamSettings.objCustomFields.dicList.Values
270:            With clField
280:                If Trim(.Name) <> vbNullString Then
290:                    fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(.Name))
300:                    i += 1
310:                End If
                End With
320:        Next
330:    End If

        'Add the custom lists
340:    If PelviVanHelper.mVariables.objTeamSettings.objCustomLists.DicList.Count > 0 Then
            Dim objList As cCustomList

350:        For Each objList In PelviVanHelper.mVariables.objTeamSettings.objCustomLists.DicList.Values
360:            With objList
370:                If Trim(.Name) <> vbNullString Then
380:                    fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(.Name))
390:                    i += 1
400:                End If
                End With
410:        Next
420:    End If

560:    Exit Sub
PROC_ERR:
570:    subGlobalErrorHandler(Err, Erl, "fTemplates.PopulateListReply", "")
    End Sub

    ''' <summary>
    ''' Rows are built-in tags plus every custom field and list. For example, 9 ticket tags with 2
    ''' fields and 1 list gives 12 rows. After the For loop, i is one past the last tag (9), so
    ''' custom placeholders continue from row 9. Blank custom names are skipped and leave trailing
    ''' rows empty.
    ''' </summary>
    Public Sub PopulateList(strKeywords As String, strKeywordsDescription As String)
        Dim vTmp As Object    'variant
        Dim i As Integer
        Dim intMax As Integer
        Dim vTmpDescription As Object 'variant

10:     On Error GoTo PROC_ERR

20:     'Parse the keywords string into an array
30:     vTmp = Split(strKeywords, ";")

40:     intMax = UBound(vTmp)

50:     'add 1 to ubound for row count
60:     With fpsTags.ActiveSheet
70:         .RowCount = (intMax + 1) + mVariables.objTeamSettings.objCustomFields.dicList.Count + mVariables.objTeamSettings.objCustomLists.DicList.Count
80:         .ClearRange(0, 0, 50, 0, True)
90:     End With

100:    If intMax > 0 Then
            'if there are multiple tags
110:        'if there has been supplied a matching description for each tag, then add the descriptions as the cell note
120:        vTmpDescription = Split(strKeywordsDescription, Chr(13) & Chr(10))

130:        intMax = UBound(vTmpDescription)

140:        For i = LBound(vTmp) To UBound(vTmp)
150:            fpsTags.ActiveSheet.SetText(i, 0, vTmp(i))
160:            fpsTags.ActiveSheet.Cells.Item(i, 0).Note = vTmpDescription(i)
170:            fpsTags.ActiveSheet.Cells.Item(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote
180:            fpsTags.ActiveSheet.Cells.Item(i, 0).Locked = True
190:        Next
200:    Else
210:        fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
220:        fpsTags.ActiveSheet.Cells.Item(0, 0).Note = strKeywordsDescription
230:        fpsTags.ActiveSheet.Cells.Item(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote
240:    End If

        'Add the custom fields
250:    If PelviVanHelper.mVariables.objTeamSettings.objCustomFields.dicList.Count > 0 Then
            ' i advances only when a row is written, so rows stay contiguous after skipped blank
            ' names.
            Dim clField As cCustomField

260:        For Each clField In PelviVanHelper.mVariables.objTeamSettings.objCustomFields.dicList.Values
270:            With clField
280:                If Trim(.Name) <> vbNullString Then
290:                    fpsTags.ActiveSheet.SetText(i, 0, mCommonCodes.GetCustomField_PlaceHolderName(.Name))
300:                    i += 1
310:                End If
                End With
320:        Next
330:    End If

        'Add the custom lists
340:    If mVariables.objTeamSettings.objCustomLists.DicList.Count > 0 Then
            Dim objList As cCustomList

350:        For Each objList In PelviVanHelper.mVariables.objTeamSettings.objCustomLists.DicList.Values
360:            With objList
370:                If Trim(.Name) <> vbNullString Then
380:                    fpsTags.ActiveSheet.SetText(i, 0, mCommonCodes.GetCustomField_PlaceHolderName(.Name))
390:                    i += 1
400:                End If
                End With
410:        Next
420:    End If

560:    Exit Sub
PROC_ERR:
570:    subGlobalErrorHandler(Err, Erl, "fTemplates.PopulateList", "")
    End Sub

    ''' <summary>
    ''' Save the editor into the template whose index HTMLEditor.Tag still holds before loading the
    ''' new one, or edits to the previous template are lost. Tag changes only after the new HTML
    ''' loads without error.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTemplate.SelectedIndexChanged
10:     On Error GoTo PROC_ERR
        Dim strTemplate As String

20:     'Since the 'SelectedIndexChanged' event extends the 'Click' event,
        'it needs to be re-trigger a Save because the application will not get the click event until the event finishes
        'which is rather cool actually
30:     Call subSaveTemplate(HTMLEditor.Tag)


70:     Call EnabledFullConstant()


        'Get the template at the selected templates index
90:     strTemplate = tmpMessageTemplates.GetValue(PelviVanHelper.mReplyNotifications.REPLY_MESSAGETEMPLATE_DISPLAY(cmbTemplate.SelectedIndex))

100:    On Error Resume Next
        'Handle the case where there is no template
110:    HTMLEditor.HTML = strTemplate
120:    If Err.Number = 0 Then
130:        HTMLEditor.Visible = True

140:        HTMLEditor.Tag = cmbTemplate.SelectedIndex
150:    End If


160:    Exit Sub
PROC_ERR:
170:    subGlobalErrorHandler(Err, Erl, "fTemplates.lstTemplates.Click", "")
    End Sub

    ''' <summary>
    ''' Builds the working copy from the saved string, then adds defaults for any template not
    ''' saved. Items are added in REPLY_MESSAGETEMPLATE_DISPLAY order, so a combo index is an index
    ''' into that array.
    ''' </summary>
    Sub subGetSettings()
10:     On Error GoTo PROC_ERR

20:     'Initialize the option that will hold the changes until saved with the Save button
30:     tmpMessageTemplates = New cReplyTemplates

40:     'Load the templates saved in the team settings into this window
50:     tmpMessageTemplates.FromString(mVariables.objTeamSettings.strReplyTemplates)

        'Load the defaults if they are not already saved
70:     Call subLoadDefaultReplyTemplates(tmpMessageTemplates)

        Dim lngCount As Integer
80:     For lngCount = LBound(REPLY_MESSAGETEMPLATE_DISPLAY) To UBound(REPLY_MESSAGETEMPLATE_DISPLAY)
            Dim strTemplateName As String
90:         strTemplateName = REPLY_MESSAGETEMPLATE_DISPLAY(lngCount)
100:        cmbTemplate.Items.Add(strTemplateName)
110:    Next

        'get the 1st template
120:    HTMLEditor.Tag = "0"
130:    cmbTemplate.SelectedIndex = 0

140:    Dim strTemplate As String
150:    strTemplate = PelviVanHelper.mVariables.objTeamSettings.ReplyTemplates.GetValue(REPLY_MESSAGETEMPLATE_DISPLAY(0))

160:    HTMLEditor.HTML = strTemplate


170:    Exit Sub
PROC_ERR:
180:    subGlobalErrorHandler(Err, Erl, "fTemplates.LoadSettings", "")
    End Sub

    ''' <summary>
    ''' Stores the open editor first, then replaces the team settings' templates with the working
    ''' copy and writes them to the local cache.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo PROC_ERR

20:     Call subSaveTemplate(HTMLEditor.Tag)

30:     SaveGlobalSettings = True

40:     mVariables.objTeamSettings.ReplyTemplates = tmpMessageTemplates

50:     Call mVariables.objTeamSettings.SaveReplyTemplatesToLocalCache()

60:     Exit Function
PROC_ERR:
70:     subGlobalErrorHandler(Err, Erl, "SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' strTemplate is the combo index stored as text in HTMLEditor.Tag. Empty or non-numeric text
    ''' stores nothing. Only the working copy changes here; team settings change only in
    ''' SaveGlobalSettings.
    ''' </summary>
    Sub subSaveTemplate(strTemplate As String)
        'Set the reply templates to what was added/modified
        'get the template variable from the control
        On Error GoTo PROC_ERR
10:     If strTemplate = "" Then Exit Sub

        Dim lngCount As Integer

20:     If Not IsNumeric(strTemplate) Then Exit Sub

30:     lngCount = CInt(strTemplate)

40:     Dim strTemplateContent As String

60:     strTemplateContent = ""
70:     On Error Resume Next
        'Set and save the value of the template like in the notification templates
80:     strTemplateContent = HTMLEditor.HTML
90:     Err.Clear()

100:    On Error GoTo PROC_ERR
        'add or replace as before
110:    If strTemplateContent <> "" Then tmpMessageTemplates.SetValue(mReplyNotifications.REPLY_MESSAGETEMPLATE_DISPLAY(lngCount), strTemplateContent)

120:    Exit Sub
PROC_ERR:
130:    subGlobalErrorHandler(Err, Erl, "fTemplates.SaveTemplate", "")
    End Sub

    ''' <summary>
    ''' Captions and the tag grid are set before the templates load. Any error is ignored so the
    ''' form still opens.
    ''' </summary>
    Private Sub frmTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error Resume Next
20:     TopMost = False
30:     subSetCaptions()
40:     subGetSettings()
50:     Err.Clear()
    End Sub


    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Call SaveGlobalSettings()

        ' Closes and disposes whether or not the save succeeded.
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        'Shut down this window
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Only replaces the editor content. The template itself changes when the user saves or
    ''' switches templates, since both store the editor content. Only indexes 0 and 1 have a
    ''' built-in default; other selections leave the editor as it is.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
10:     On Error GoTo PROC_ERR

20:     Select Case MsgBox(Replace(LANG_RESET_TEMPLATE_CONFIRMATION, "[TEMPLATE_NAME]", cmbTemplate.Text), MsgBoxStyle.OkCancel)
            Case MsgBoxResult.Ok
40:             Select Case cmbTemplate.SelectedIndex
                    Case 0
60:                     HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(REPLY_TEMPLATE_INITIAL)
100:                Case 1
110:                    HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(REPLY_TEMPLATE_INITIAL_WITH_KB)

130:            End Select

140:    End Select

150:    Exit Sub
PROC_ERR:
160:    subGlobalErrorHandler(Err, Erl, "fReplyTemplates.cmdReset_Click", "")
    End Sub

End Class
