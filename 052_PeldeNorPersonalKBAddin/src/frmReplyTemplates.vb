' Provides a form for editing HTML reply templates and listing the placeholder variables they can
' use. On load, subSetCaptions fills the placeholder grid, then subGetSettings builds a working
' copy of the templates and fills the template combo. HTMLEditor.Tag holds the combo index of the
' template currently in the editor, and subSaveTemplate uses it to write the editor's HTML back
' into the working copy. The working copy reaches objTeamSettings only through SaveGlobalSettings,
' so subGetSettings must run before any save or template switch.
Imports FarPoint.Win.Spread
Imports PeldeNor.PersonalKBHelper
Public Class frmReplyTemplates
    ''' <summary>
    ''' Working copy that the form edits, created in subGetSettings; closing without saving leaves
    ''' objTeamSettings untouched.
    ''' </summary>
    Dim tmpMessageTemplates As cReplyTemplates

    ''' <summary>
    ''' Placeholder names separated by semicolons; PopulateList splits on ";" and puts each name in
    ''' its own grid row.
    ''' </summary>
    Private Const TAGS_TICKETS As String = "KB_ID;KB_SENDER_NAME;KB_SENDER_EMAIL;KB_SUBJECT;KB_EMAIL_SUBJECT;KB_BODY;KB_PROBLEM_CATEGORY;KB_PROBLEM_TYPE;KB_NOW"
    ''' <summary>
    ''' One description per line, in the same order as TAGS_TICKETS, because PopulateList pairs name
    ''' i with line i after splitting on vbNewLine.
    ''' </summary>
    Private Const TAGS_TICKETS_DESC As String = "Unique ID of the selected KB article" & vbCrLf & _
        "Name of the Sender requesting Suport" & vbCrLf & _
        "Email of the Sender requesting support" & vbCrLf & _
        "Subject of the selected KB article" & vbCrLf & _
        "Subject of the original email" & vbCrLf & _
        "Body content of the original email" & vbCrLf & _
        "Problem Category of the selected KB article" & vbCrLf & _
        "Problem Type of the selected KB article" & vbCrLf & _
        "Current Date and time"

    ''' <summary>
    ''' Sets localized captions and lays out the tag grid as one column with no row header, 25
    ''' pixels narrower than the control, then fills it. Errors are ignored throughout, so a missing
    ''' control or caption skips only that step.
    ''' </summary>
    Public Sub subSetCaptions()
10:     On Error Resume Next

20:     Me.Text = LANG_REPLY_TEMPLATES
30:     Me.cmdSave.Text = LANG_SAVE
40:     Me.cmdExit.Text = LANG_EXIT
50:     Me.cmdReset.Text = LANG_RESET_ORIGINAL
60:     lblSelectTemplate.Text = LANG_lblSelectTemplate
70:     lblTags.Text = LANG_AVAILABLE_VARIABLES

80:     With fpsTags.ActiveSheet
90:         .ColumnCount = 1
100:        .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
110:        .RowHeaderVisible = False
120:        .ColumnHeader.Cells(0, 0).Text = LANG_PLACEHOLDER_VARIABLES
130:        .Columns(0).Width = fpsTags.Width - 25
140:    End With
150:    EnabledFullConstant()
160:    Me.TopMost = False
170:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Fills the tag grid with the fixed ticket placeholders plus any team custom fields and lists;
    ''' runs at setup and again on every template switch.
    ''' </summary>
    Private Sub EnabledFullConstant()
        PopulateList(TAGS_TICKETS, TAGS_TICKETS_DESC)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Follows the same steps as PopulateList, but reports errors under its own name.
    ''' </summary>
    Public Sub PopulateListReply(ByVal strKeywords As String, ByVal strKeywordsDescription As String)

        Dim i As Integer

10:
20:
30:
40:
50:
60:     On Error GoTo Err_Handler
70:     Dim arrKeywords = Split(strKeywords, ";")

        'Get the number of Keywords
80:     Dim intUbound As Integer = UBound(arrKeywords)

90:     fpsTags.ActiveSheet.RowCount = intUbound + 1 + objTeamSettings.objCustomFields.dicList.Count + objTeamSettings.objCustomLists.DicList.Count

        'Clear all previous Keywords
100:    fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)

        'Check whether Keywords is enabled or not
110:    If intUbound > 0 Then
            'Split the descriptions
120:        Dim arrKeywordsDescription = Split(strKeywordsDescription, vbNewLine)
            'Retrieve the Ubound of the descriptions
130:        Dim intKeywordsDescriptionUbound As Integer = UBound(arrKeywordsDescription)
140:        For i = LBound(arrKeywords) To UBound(arrKeywords)
150:            fpsTags.ActiveSheet.SetText(i, 0, arrKeywords(i))
160:            fpsTags.ActiveSheet.Cells(i, 0).Note = arrKeywordsDescription(i)
170:            fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
180:            fpsTags.ActiveSheet.Cells(i, 0).Locked = True
190:        Next i
200:    Else
210:        fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
220:        fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
230:        fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
240:    End If

250:    If objTeamSettings.objCustomFields.dicList.Count > 0 Then
            'Loop thru the custom fields
260:
270:        For Each objItem As cCustomField In objTeamSettings.objCustomFields.dicList.Values
280:            If Trim(objItem.Name) <> "" Then
290:                fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(objItem.Name))
300:                i += 1
310:            End If
320:        Next
330:    End If

        'Loop thru the list to add the new Tags
340:    If objTeamSettings.objCustomLists.DicList.Count > 0 Then
350:
360:        For Each objList As cCustomList In objTeamSettings.objCustomLists.DicList.Values
370:            If Trim(objList.Name) <> "" Then
380:                fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(objList.Name))
390:                i += 1
400:            End If
410:        Next
420:    End If

560:    Exit Sub
' Any error after On Error GoTo lands here, and Erl passes the numbered label of the failing line
' to the global handler.
Err_Handler:
570:    subGlobalErrorHandler(Err, Erl, "fTemplates.PopulateListReply", "")
    End Sub

    ''' <summary>
    ''' Sizes the grid for the keywords plus every custom field and list, then fills rows in order:
    ''' keywords with sticky-note descriptions, then custom field placeholders, then custom list
    ''' placeholders. With TAGS_TICKETS, UBound is 8, so nine locked keyword rows fill rows 0 to 8,
    ''' and with two custom fields and one list the row count is 12.
    ''' </summary>
    Public Sub PopulateList(ByVal strKeywords As String, ByVal strKeywordsDescription As String)

        ' Carries the row index across all three sections: the For loop leaves it one past the
        ' last keyword (9 for TAGS_TICKETS), so custom placeholders start right below. Blank or
        ' whitespace names are skipped without advancing it, which leaves their reserved rows
        ' empty at the end.
        Dim i As Integer

10:
20:
30:
40:
50:
60:     On Error GoTo Err_Handler
70:     Dim arrKeywords = Split(strKeywords, ";")

        'Get the number of Keywords
80:     Dim intUbound As Integer = UBound(arrKeywords)

90:     fpsTags.ActiveSheet.RowCount = intUbound + 1 + objTeamSettings.objCustomFields.dicList.Count + objTeamSettings.objCustomLists.DicList.Count

        'Clear all previous Keywords
100:    fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)

        'Check whether Keywords is enabled or not
110:    If intUbound > 0 Then
            'Split the descriptions
120:        Dim arrKeywordsDescription = Split(strKeywordsDescription, vbNewLine)
            'Retrieve the Ubound of the descriptions
130:        Dim intKeywordsDescriptionUbound As Integer = UBound(arrKeywordsDescription)
140:        For i = LBound(arrKeywords) To UBound(arrKeywords)
150:            fpsTags.ActiveSheet.SetText(i, 0, arrKeywords(i))
160:            fpsTags.ActiveSheet.Cells(i, 0).Note = arrKeywordsDescription(i)
170:            fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
180:            fpsTags.ActiveSheet.Cells(i, 0).Locked = True
190:        Next i
200:    Else
210:        fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
220:        fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
230:        fpsTags.ActiveSheet.Cells(i, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
240:    End If

250:    If objTeamSettings.objCustomFields.dicList.Count > 0 Then
            'Loop thru the custom fields
260:
270:        For Each objItem As cCustomField In objTeamSettings.objCustomFields.dicList.Values
280:            If Trim(objItem.Name) <> "" Then
290:                fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(objItem.Name))
300:                i += 1
310:            End If
320:        Next
330:    End If

        'Loop thru the list to add the new Tags
340:    If objTeamSettings.objCustomLists.DicList.Count > 0 Then
350:
360:        For Each objList As cCustomList In objTeamSettings.objCustomLists.DicList.Values
370:            If Trim(objList.Name) <> "" Then
380:                fpsTags.ActiveSheet.SetText(i, 0, GetCustomField_PlaceHolderName(objList.Name))
390:                i += 1
400:            End If
410:        Next
420:    End If

560:    Exit Sub
' Sends the error and the failing label from Erl to the global handler, tagged with this method's
' name.
Err_Handler:
570:    subGlobalErrorHandler(Err, Erl, "fTemplates.PopulateList", "")
    End Sub

    ''' <summary>
    ''' Before showing the newly selected template, stores the editor's HTML under the index still
    ''' held in HTMLEditor.Tag, so edits to the previous template are kept. Tag is updated only if
    ''' assigning the new HTML raises no error; otherwise it keeps the old index.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
10:
20:     On Error GoTo Err_Handler
        Dim strTemplate As String

        'Save the template first
30:     subSaveTemplate(HTMLEditor.Tag)

        'Enabled all tickets constants
70:     EnabledFullConstant()

        'Display the appropriate template on the html box
90:     strTemplate = tmpMessageTemplates.GetValue(REPLY_MESSAGETEMPLATE_DISPLAY(cmbTemplate.SelectedIndex))

        'Attempt to load the piped string
100:    On Error Resume Next
110:    HTMLEditor.HTML = strTemplate
        'If successful, then
120:    If Err.Number = 0 Then
            'Display the HTML Box
130:        HTMLEditor.Visible = True
            'Set the tag appropriately
140:        HTMLEditor.Tag = cmbTemplate.SelectedIndex
150:    End If

        'Exit the procedure
160:    Exit Sub

' Only errors before the switch to On Error Resume Next reach this handler; errors after it are
' checked inline through Err.Number.
Err_Handler:
170:    subGlobalErrorHandler(Err, Erl, "fTemplates.lstTemplates.Click", "")
    End Sub

    ''' <summary>
    ''' Deserializes the team's reply templates into a new working copy, adds defaults where needed,
    ''' and lists REPLY_MESSAGETEMPLATE_DISPLAY in the combo so each combo index matches an array
    ''' index. Tag is set to "0" before selecting index 0, so the change handler it triggers saves
    ''' to slot 0 and does nothing if the editor is still empty.
    ''' </summary>
    Public Sub subGetSettings()

10:     On Error GoTo Err_Handler
20:
30:
40:
50:     tmpMessageTemplates = New cReplyTemplates
60:     tmpMessageTemplates.FromString(objTeamSettings.strReplyTemplates)

        'Load default reply templates, if necessary
70:     subLoadDefaultReplyTemplates(tmpMessageTemplates)

        'initialize combobox
        Dim lngIndex As Integer
        Dim strName As String
        Dim lngTemplate As Integer
        Dim strTemplate As String

80:     For lngIndex = LBound(REPLY_MESSAGETEMPLATE_DISPLAY) To UBound(REPLY_MESSAGETEMPLATE_DISPLAY)
            'Get name
90:         strName = REPLY_MESSAGETEMPLATE_DISPLAY(lngIndex)

100:        cmbTemplate.Items.Add(strName)
110:    Next

        'Reset Initial Tag value
120:    HTMLEditor.Tag = "0"

        'Select first template
130:    cmbTemplate.SelectedIndex = 0

        'Display first template
140:    strTemplate = objTeamSettings.ReplyTemplates.GetValue(REPLY_MESSAGETEMPLATE_DISPLAY(0))

150:    HTMLEditor.HTML = strTemplate

160:    Exit Sub
' Reports the failing label to the global handler; the combo and editor may be only partly filled.
Err_Handler:
170:    subGlobalErrorHandler(Err, Erl, "fTemplates.LoadSettings", "")
    End Sub

    ''' <summary>
    ''' Saves the editor's content into the working copy first, because edits to the displayed
    ''' template live only in the editor until then. The working copy then replaces the team's reply
    ''' templates and is written to the local cache.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
        'Saves the global settings
10:     On Error GoTo Err_Handler

        Dim blnSuccess As Boolean

        'Save the current template FIRST
20:     subSaveTemplate(HTMLEditor.Tag)

30:     blnSuccess = True

40:     objTeamSettings.ReplyTemplates = tmpMessageTemplates
50:     objTeamSettings.SaveReplyTemplatesToLocalCache()

60:     SaveGlobalSettings = blnSuccess
        Exit Function

' If the failure happens while saving the editor's content, blnSuccess is still False.
Err_Handler:
70:     subGlobalErrorHandler(Err, Erl, "SaveGlobalSettings", "")
        ' Returns blnSuccess as it stood when the error occurred.
        SaveGlobalSettings = blnSuccess
    End Function

    ''' <summary>
    ''' Expects the combo index as text, normally HTMLEditor.Tag, and returns quietly if it is empty
    ''' or not numeric. For example, "1" stores the editor HTML under
    ''' REPLY_MESSAGETEMPLATE_DISPLAY(1). Empty editor content is never stored, so clearing the
    ''' editor does not blank a saved template.
    ''' </summary>
    Public Sub subSaveTemplate(ByVal strTemplate As String)
        'Saves the current template
10:
20:
30:
40:     On Error GoTo Err_Handler

        'Get out if the strTemplate is empty
50:     If strTemplate = "" Then Exit Sub

        'Attempt to get the index of the selected combo
        Dim intIndex As Integer
60:     If IsNumeric(strTemplate) Then
70:         intIndex = CInt(strTemplate)
80:     Else
90:         Exit Sub
100:    End If

        'Check if their's anything that is selected on the HTML editor
110:    Dim strContent As String = ""
120:    On Error Resume Next
130:    strContent = HTMLEditor.HTML
140:    Err.Clear()

        'Reset the resume
150:    On Error GoTo Err_Handler

160:    If strContent <> "" Then
            'Save template
170:        tmpMessageTemplates.SetValue(REPLY_MESSAGETEMPLATE_DISPLAY(intIndex), strContent)
180:    End If

        'Exit the procedure
190:    Exit Sub

' Reports errors from this method, such as an index outside REPLY_MESSAGETEMPLATE_DISPLAY,
' together with their label.
Err_Handler:
200:    subGlobalErrorHandler(Err, Erl, "fTemplates.SaveTemplate", "")
    End Sub

    ''' <summary>
    ''' Captions and the tag grid come first, then the templates and combo; any error is suppressed
    ''' so the form still opens.
    ''' </summary>
    Private Sub frmTemplates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error Resume Next
20:     Me.TopMost = False
30:     subSetCaptions()
40:     subGetSettings()
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Closes and disposes the form whatever SaveGlobalSettings returns.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        SaveGlobalSettings()
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Closes without saving, so working-copy edits are discarded.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' After OK on a prompt naming the template, replaces only the editor's HTML with the built-in
    ''' default for combo index 0 or 1; other indexes change nothing. The default is stored in the
    ''' working copy only when the template is switched or the form is saved.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim answer As MsgBoxResult

10:     On Error GoTo Err_Handler

20:     answer = MsgBox(Replace(LANG_RESET_TEMPLATE_CONFIRMATION, "[TEMPLATE_NAME]", cmbTemplate.Text), MsgBoxStyle.OkCancel)
30:     If answer = MsgBoxResult.Ok Then

40:         Select Case cmbTemplate.SelectedIndex
                Case 0 'Reply template
50:                 HTMLEditor.HTML = ExtractResourceTextContent(enNotification.DefaultReplyTemplate)
60:
                Case 1 'New email template
70:                 HTMLEditor.HTML = ExtractResourceTextContent(enNotification.DefaultNewEmailTemplate)
140:
            End Select

        End If

150:    Exit Sub

' Reports failures, such as a missing resource, to the global handler.
Err_Handler:
160:    subGlobalErrorHandler(Err, Erl, "fReplyTemplates.cmdReset_Click", "")
    End Sub

End Class
