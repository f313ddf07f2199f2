' Provides the editor form for notification message templates. subGetSettings parses the team
' settings template string into the private tmpMessageTemplates and fills the template list. The
' HTML editor's Tag holds the key of the template being edited, and subSaveTemplate writes the
' editor contents back under that key before another template is shown or the set is saved. The
' grid shows the placeholder variables a template may use, each with a note describing it. Edits
' reach the team settings and the registry only through SaveGlobalSettings; closing by any other
' route discards them.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports PeldeNor.PersonalKBHelper

Public Class frmTemplates
    ''' <summary>
    ''' Working copy of all templates; lvTemplates_SelectedIndexChanged and subSaveTemplate update
    ''' it, and SaveGlobalSettings hands it to the team settings.
    ''' </summary>
    Private tmpMessageTemplates As cMessageTemplates

    ''' <summary>
    ''' Each entry here pairs by position with the line of TAGS_KB_DESC at the same index, so both
    ''' lists must keep the same order and count.
    ''' </summary>
    Private Const TAGS_KB As String = "KB_ID;KB_SUBJECT;KB_BODY;KB_PROBLEM_CATEGORY;KB_PROBLEM_TYPE;KB_CREATED;KB_MODIFIED;KB_AUTHOR;KB_NOT_READY_FOR_USE"
    Private Const TAGS_KB_DESC As String = "Unique Identification Number of the KB item" & vbNewLine & "Subject of the KB Article" & vbNewLine & "Body Content of the KB Article" & vbNewLine & "Problem Category of the KB Article" & vbNewLine & "Problem Type of the KB Article" & vbNewLine & "Creation Time of the KB Article" & vbNewLine & "Modified Time of the KB Article" & vbNewLine & "Author of the KB Article" & vbNewLine & "KB Ready for use status"

    Public Sub subSetCaptions()
10:
        On Error Resume Next
20:
        With Me.fpsTags.ActiveSheet
30:
            .ColumnCount = 1
40:
            .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
50:
            .RowHeaderVisible = False
60:
            .ColumnHeader.Cells(0, 0).Text = LANG_PLACEHOLDER_VARIABLES
70:
            ' The single column is set slightly narrower than the control itself.
            .Columns(0).Width = Me.fpsTags.Width - 25
80:
        End With
90:
        ' With the default argument, custom field and custom list variables are added after the KB
        ' variables.
        EnabledFullConstant()
100:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Fills the variables grid with one row per ";"-separated keyword, using the line of
    ''' strKeywordsDescription at the same index as that row's note.
    ''' </summary>
    Public Sub PopulateList(ByVal strKeywords As String, ByVal strKeywordsDescription As String, Optional ByVal blnKBTemplate As Boolean = False)
10:
20:
30:
40:
50:
60:
        On Error GoTo PROC_ERR
70:
        If blnKBTemplate = False Then
80:
            ' The result starts with ";" when it is not empty, so it can be appended directly to
            ' the keyword list.
            Dim strCustomFields As String = GetCustomFieldsVariables()
90:
            strKeywords = strKeywords & strCustomFields
100:
            ' Each ";" becomes a line break, so every custom row gets its own placeholder name as
            ' its note. For example, ";A;B" appends two description lines, "A" and "B", lining up
            ' with the two added keywords.
            strKeywordsDescription = strKeywordsDescription & Replace(strCustomFields, ";", vbNewLine)
110:
        End If
120:
        Dim arrTagsList1 = Split(strKeywords, ";")
130:
        Dim lngTopRowY1 As Integer = UBound(arrTagsList1)
140:
        If blnKBTemplate = False Then
150:
            Me.fpsTags.ActiveSheet.RowCount = lngTopRowY1 + 1 + objTeamSettings.objCustomFields.dicList.Count + objTeamSettings.objCustomLists.DicList.Count
160:
        Else
170:
            Me.fpsTags.ActiveSheet.RowCount = lngTopRowY1 + 1
180:
        End If
190:
        ' Clears the text left from an earlier fill in the first 50 rows before the new keywords
        ' are written.
        Me.fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)
200:
        ' With more than one keyword, each keyword is paired with a description by index. TAGS_KB
        ' gives UBound 8, so rows 0 to 8 are filled from the nine description lines.
        If lngTopRowY1 > 0 Then
210:
            Dim arrTagsListDesc = Split(strKeywordsDescription, vbNewLine)
220:
            Dim lngTopRowY2 As Integer = UBound(arrTagsListDesc)
230:
            For x As Integer = LBound(arrTagsList1) To UBound(arrTagsList1)
240:
                Me.fpsTags.ActiveSheet.SetText(x, 0, arrTagsList1(x))
250:
                ' Raises an error if there are fewer description lines than keywords, which jumps
                ' to PROC_ERR.
                Me.fpsTags.ActiveSheet.Cells(x, 0).Note = arrTagsListDesc(x)
260:
                Me.fpsTags.ActiveSheet.Cells(x, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.ControlNote
270:
                Me.fpsTags.ActiveSheet.Cells(x, 0).Locked = True
280:
            Next
290:
        Else
300:
            Me.fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
310:
            Me.fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
320:
            Me.fpsTags.ActiveSheet.Cells(0, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.ControlNote
330:
        End If
340:
        Exit Sub
PROC_ERR:
350:
        If Err.Number <> 0 Then
360:
            ' Shows both raw strings so that a mismatch between keyword and description counts can
            ' be seen.
            MsgBox(strKeywords & vbNewLine & strKeywordsDescription)
370:
        End If
380:
    End Sub

    Private Sub EnabledFullConstant(Optional ByVal blnKBTemplate As Boolean = False)
        PopulateList(TAGS_KB, TAGS_KB_DESC, blnKBTemplate)
    End Sub

    ''' <summary>
    ''' Builds ";"-joined placeholder names, custom fields first and then custom lists. Two fields
    ''' F1 and F2 and no lists give ";" &amp; name(F1) &amp; ";" &amp; name(F2). With none of
    ''' either, it returns "".
    ''' </summary>
    Private Function GetCustomFieldsVariables() As String
10:
        On Error GoTo PROC_ERR
20:
        Dim strResults As String = ""
30:
        Dim objCustomField As cCustomField
        Dim objCustomList As cCustomList
40:
        For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
50:
            If strResults = "" Then
60:
                strResults = GetCustomField_PlaceHolderName(objCustomField.Name)
70:
            Else
80:
                strResults &= ";" & GetCustomField_PlaceHolderName(objCustomField.Name)
90:
            End If
100:
        Next
110:
120:
        For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
130:
            If strResults = "" Then
140:
                strResults = GetCustomField_PlaceHolderName(objCustomList.Name)
150:
            Else
160:
                strResults &= ";" & GetCustomField_PlaceHolderName(objCustomList.Name)
170:
            End If
180:
        Next
290:
        If strResults <> "" Then
300:
            strResults = ";" & strResults
310:
        End If
320:
        GetCustomFieldsVariables = strResults
330:
        Exit Function
PROC_ERR:
340:
        subGlobalErrorHandler(Err, Erl, "fTemplates.GetCustomFieldsVariables", "")
    End Function

    Public Sub subGetSettings()
10:
        On Error GoTo ErrorHandler
20:
30:
40:
50:
60:
70:
130:
        ' A fresh instance each time, so loading twice does not keep earlier edits.
        tmpMessageTemplates = New PersonalKBHelper.cMessageTemplates
140:
        tmpMessageTemplates.FromString(objTeamSettings.strNotificationTemplate1)
150:
        subLoadDefaultTemplates(tmpMessageTemplates)
        Dim strTmp1 As String
        Dim strTmp2 As String
        Dim strTmp3 As String
        Dim itmSelected1 As ListViewItem
160:
        For x As Integer = LBound(PRO_MESSAGETEMPLATE_DISPLAY) To UBound(PRO_MESSAGETEMPLATE_DISPLAY)
170:
            strTmp1 = PRO_MESSAGETEMPLATE_DISPLAY(x)
180:
            strTmp2 = tmpMessageTemplates.ConvertDisplayNameToDBName(strTmp1)
190:
            ' The item's key (its Name) is the database name and its text is the display name.
            ' Selection and reset handlers look templates up by Name.
            itmSelected1 = Me.lvTemplates.Items.Add(strTmp2, strTmp1, "template")
210:
        Next
220:
        ' The first display entry is opened in the editor. Setting Tag tells the next save which
        ' key the editor content belongs to.
        strTmp3 = tmpMessageTemplates.ConvertDisplayNameToDBName(PRO_MESSAGETEMPLATE_DISPLAY(0))
230:
        Me.HTMLEditor.Tag = strTmp3
240:
        strTmp2 = tmpMessageTemplates.GetValue(strTmp3)
250:
        Me.HTMLEditor.HTML = strTmp2
260:
        Me.txtSubject.Text = tmpMessageTemplates.GetValue("NotifyAllTechniciansOnNewKBPublicationSubject")
270:
        Me.TopMost = False
280:
        Exit Sub
ErrorHandler:
290:
        subGlobalErrorHandler(Err, Erl, "fTemplates.LoadSettings", "")
    End Sub

    Public Function SaveGlobalSettings() As Boolean
10:
        On Error GoTo ErrorHandler
20:
        ' The open template is flushed into tmpMessageTemplates first, so unsaved editor changes
        ' are included in what is stored.
        subSaveTemplate(Me.HTMLEditor.Tag)
30:
        SaveGlobalSettings = True
40:
        PersonalKBHelper.mVariables.objTeamSettings.MessageTemplates = tmpMessageTemplates
50:
        PersonalKBHelper.mVariables.objTeamSettings.SaveSettingsToRegistry(PersonalKBHelper.mVariables.eAdminSections.GeneralSettings)
60:
        Exit Function
ErrorHandler:
70:
        subGlobalErrorHandler(Err, Erl, "SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Copies the subject box and the editor HTML into tmpMessageTemplates under strTemplateKey. An
    ''' empty key, as when Tag was never set, stores nothing.
    ''' </summary>
    Public Sub subSaveTemplate(ByVal strTemplateKey As String)
        Dim strTmp2 As String
10:
20:
30:
40:
        On Error GoTo ErrorHandler
50:
        If strTemplateKey = "" Then
            Exit Sub
        End If
60:
        Select Case strTemplateKey
            ' Only this template has a separate subject entry, stored under its key plus
            ' "Subject".
            Case "NotifyAllTechniciansOnNewKBPublication"
230:
                tmpMessageTemplates.SetValue("NotifyAllTechniciansOnNewKBPublicationSubject", Me.txtSubject.Text)
460:
        End Select
470:
480:
        strTmp2 = ""
490:
        ' A failure while reading the editor's HTML is ignored and leaves strTmp2 empty.
        On Error Resume Next
500:
        strTmp2 = Me.HTMLEditor.HTML
510:
        Err.Clear()
520:
        On Error GoTo ErrorHandler
530:
        ' Empty HTML is not stored, so a blank or unreadable editor leaves the existing template
        ' text in place.
        If strTmp2 <> "" Then
540:
            tmpMessageTemplates.SetValue(strTemplateKey, strTmp2)
550:
        End If
560:
        Exit Sub
ErrorHandler:
570:
        PersonalKBHelper.subGlobalErrorHandler(Err, Erl, "fTemplates.SaveTemplate", "")
    End Sub

    Private Sub frmTemplates_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
10:
        ' Errors in any step are skipped, so the form still opens with whatever captions and data
        ' did load.
        On Error Resume Next
20:
        Me.TopMost = False
30:
        ' The grid is configured before the templates are loaded and the captions are set.
        Call subSetCaptions()
40:
        Call subGetSettings()
50:
        Me.Text = PersonalKBHelper.mLanguages.LANG_TEMPLATES_MANAGER
60:
        Me.cmdSave.Text = PersonalKBHelper.mLanguages.LANG_SAVE
70:
        Me.cmdExit.Text = PersonalKBHelper.mLanguages.LANG_EXIT
80:
        Me.colTemplates.Text = PersonalKBHelper.mLanguages.LANG_lblSelectTemplate
90:
        Me.lblTags.Text = PersonalKBHelper.mLanguages.LANG_AVAILABLE_VARIABLES
100:
        Me.lblTemplateSubject.Text = PersonalKBHelper.mLanguages.LANG_lblTemplateSubject
110:
        Me.cmdReset.Text = PersonalKBHelper.mLanguages.LANG_RESET_ORIGINAL
120:
        Err.Clear()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Call SaveGlobalSettings()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' Closes without SaveGlobalSettings, so edits held in tmpMessageTemplates are dropped.
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Restores built-in text for the selected template, after the user confirms, into the subject
    ''' box and editor only. It reaches tmpMessageTemplates when subSaveTemplate next runs, on a
    ''' selection change or on Save.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim strTmp3 As String
        Dim strTmp4 As String
        Dim wdgMsgBoxRes As MsgBoxResult
10:
        On Error GoTo ErrorHandler
20:
30:
40:
        On Error GoTo ErrorHandler
50:
        If Me.lvTemplates.SelectedItems Is Nothing Then
            Exit Sub
        End If
60:
        ' SelectedItems can be empty, for example when nothing is selected, so there is no item 0
        ' to read.
        If Me.lvTemplates.SelectedItems.Count = 0 Then
            Exit Sub
        End If
70:
        strTmp3 = Me.lvTemplates.SelectedItems(0).Text
80:
        strTmp4 = Me.lvTemplates.SelectedItems(0).Name
90:
        ' The confirmation text has "[TEMPLATE_NAME]" replaced by the display name of the selected
        ' template.
        wdgMsgBoxRes = MsgBox(Replace(PersonalKBHelper.mLanguages.LANG_RESET_TEMPLATE_CONFIRMATION, "[TEMPLATE_NAME]", strTmp3), MsgBoxStyle.OkCancel)
100:
        If wdgMsgBoxRes = MsgBoxResult.Ok Then
110:
            Select Case strTmp4
                Case "NotifyAllTechniciansOnNewKBPublication"
360:
                    Me.txtSubject.Text = "Notification: New KB Published {KB_ID}"
370:
                    Me.HTMLEditor.HTML = mNotifications.ExtractResourceTextContent(enNotification.NotifyAllTechniciansOnNewKBPublication)
710:
            End Select
720:
        End If
730:
        Exit Sub
ErrorHandler:
740:
        PersonalKBHelper.subGlobalErrorHandler(Err, Erl, "fTemplates.cmdReset_Click", "")
    End Sub

    ''' <summary>
    ''' Switches the editor to the newly selected template after saving the one that was open.
    ''' </summary>
    Private Sub lvTemplates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTemplates.SelectedIndexChanged
10:
20:
30:
        On Error GoTo ErrorHandler
40:
        If Me.lvTemplates.SelectedItems Is Nothing Then
            Exit Sub
        End If
50:
        ' This event also fires when the old item is deselected, with no item selected yet, so
        ' that pass does nothing.
        If Me.lvTemplates.SelectedItems.Count = 0 Then
            Exit Sub
        End If
60:
        ' Must run before Tag is reassigned at the end of this handler. Otherwise the previous
        ' template's text would be saved under the new key.
        Call subSaveTemplate(Me.HTMLEditor.Tag)
70:
        Me.txtSubject.Enabled = True
80:
        Me.txtSubject.Text = ""
        Dim strTmp2 As String
        Dim strTmp3 As String
        strTmp3 = Me.lvTemplates.SelectedItems(0).Name
100:
        If strTmp3 = "NotifyAllTechniciansOnNewKBPublication" Then
110:
            ' The KB publication template gets only the KB variables; every other template also
            ' lists custom field and custom list variables.
            Call EnabledFullConstant(True)
120:
        Else
130:
            Call EnabledFullConstant()
140:
        End If
150:
        Select Case strTmp3
            Case "NotifyAllTechniciansOnNewKBPublication"
320:
                Me.txtSubject.Text = tmpMessageTemplates.GetValue("NotifyAllTechniciansOnNewKBPublicationSubject")
550:
        End Select
560:
570:
        ' The body is looked up by the item's database name, and Tag is then set to that name for
        ' the next save.
        strTmp2 = tmpMessageTemplates.GetValue(strTmp3)
580:
        Me.HTMLEditor.HTML = strTmp2
590:
        Me.HTMLEditor.Visible = True
600:
        Me.HTMLEditor.Tag = strTmp3
610:
        Exit Sub
ErrorHandler:
620:
        PersonalKBHelper.subGlobalErrorHandler(Err, Erl, "fTemplates.lstTemplates.Click", "")
    End Sub

End Class
