' Lets a user edit message templates in an HTML editor, beside a grid listing the placeholder
' variables they can use. On load, the team settings' templates are copied into a working
' cMessageTemplates, the template list is filled and the first template is shown. The editor's Tag
' names the template whose text the editor holds. Switching templates or saving first writes the
' editor, and for the KB notification template the subject box, back into the working copy under
' that key. Save hands the working copy to the team settings and writes it to the registry, while
' Exit closes without doing so.
Imports PeldeNor.PersonalKBSPHelper

Public Class frmTemplates

#Region "Declaration"

    'Private variables
    Private tmpMessageTemplates As cMessageTemplates
    ''' <summary>
    ''' Semicolon-separated placeholder names; PopulateList gives each its own grid row.
    ''' </summary>
    Private Const TAGS_KB As String = "KB_ID;KB_SUBJECT;KB_BODY;KB_PROBLEM_CATEGORY;KB_PROBLEM_TYPE;KB_CREATED;KB_MODIFIED;KB_AUTHOR;KB_NOT_READY_FOR_USE"
    ''' <summary>
    ''' One description per line, in the same order as TAGS_KB, so the n-th line becomes the popup
    ''' note of the n-th variable.
    ''' </summary>
    Private Const TAGS_KB_DESC As String = "Unique Identification Number of the KB item" & vbNewLine & "Subject of the KB Article" & vbNewLine & "Body Content of the KB Article" & vbNewLine & "Problem Category of the KB Article" & vbNewLine & "Problem Type of the KB Article" & vbNewLine & "Creation Time of the KB Article" & vbNewLine & "Modified Time of the KB Article" & vbNewLine & "Author of the KB Article" & vbNewLine & "KB Ready for use status"

#End Region

#Region "Functions"

    ''' <summary>
    ''' Makes the grid a single column without row headers, then fills it with the KB variables plus
    ''' custom field placeholders; errors are ignored so loading continues.
    ''' </summary>
    Public Sub subSetCaptions()
10:     On Error Resume Next
20:     With Me.fpsTags.ActiveSheet
30:         .ColumnCount = 1
40:         .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
50:         .RowHeaderVisible = False

60:         .ColumnHeader.Cells(0, 0).Text = LANG_PLACEHOLDER_VARIABLES
70:         .Columns(0).Width = Me.fpsTags.Width - 25
80:     End With
90:     EnabledFullConstant()

100:    Err.Clear()
    End Sub
    ''' <summary>
    ''' Splits keywords on ';' and descriptions on line breaks and pairs them by index, so each cell
    ''' gets its description as a locked popup note. Unless blnKBTemplate is set, custom field
    ''' placeholders are appended to both first. For example, TAGS_KB has 9 names, so UBound is 8
    ''' and a KB template gets 9 rows. A string without ';' gives UBound 0 and is written whole into
    ''' the first row.
    ''' </summary>
    Public Sub PopulateList(ByVal strKeywords As String, ByVal strKeywordsDescription As String, Optional ByVal blnKBTemplate As Boolean = False)
60:     On Error GoTo L0
        Dim strCustomFields As String
        Dim v, d As Object
        Dim lngSize, lngSizeDescription, lngKey As Integer

70:     If Not blnKBTemplate Then

80:         strCustomFields = GetCustomFieldsVariables()
90:         strKeywords &= strCustomFields
100:        strKeywordsDescription &= Replace(strCustomFields, ";", vbNewLine)

110:    End If

120:    v = Split(strKeywords, ";")
130:    lngSize = UBound(v)

140:    If Not blnKBTemplate Then

150:        Me.fpsTags.ActiveSheet.RowCount = lngSize + 1 + objTeamSettings.objCustomFields.dicList.Count + objTeamSettings.objCustomLists.DicList.Count
160:    Else
170:        Me.fpsTags.ActiveSheet.RowCount = lngSize + 1
180:    End If


190:    Me.fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)

200:    If lngSize > 0 Then

210:        d = Split(strKeywordsDescription, vbNewLine)
220:        lngSizeDescription = UBound(d)
230:        For lngKey = LBound(v) To UBound(v)

240:            Me.fpsTags.ActiveSheet.SetText(lngKey, 0, v(lngKey))

250:            Me.fpsTags.ActiveSheet.Cells(lngKey, 0).Note = d(lngKey)
260:            Me.fpsTags.ActiveSheet.Cells(lngKey, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote
270:            Me.fpsTags.ActiveSheet.Cells(lngKey, 0).Locked = True

280:        Next lngKey

290:    Else

300:        Me.fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
310:        Me.fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
320:        Me.fpsTags.ActiveSheet.Cells(lngKey, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote

330:    End If

340:    Exit Sub

' Reached when a step fails, such as indexing past the last description line; both raw strings are
' shown so a mismatch can be seen.
L0:
350:    If Err.Number <> 0 Then

360:        MsgBox(strKeywords & vbNewLine & strKeywordsDescription)
370:    End If

    End Sub
    ''' <summary>
    ''' Always shows the TAGS_KB variables; the flag only decides whether custom field placeholders
    ''' are added.
    ''' </summary>
    Private Sub EnabledFullConstant(Optional ByVal blnKBTemplate As Boolean = False)


        PopulateList(TAGS_KB, TAGS_KB_DESC, blnKBTemplate)



    End Sub
    ''' <summary>
    ''' Joins the placeholder names of every custom field, then every custom list, with ';'. A
    ''' leading ';' lets the result append straight onto the keyword list, and once PopulateList
    ''' turns ';' into line breaks it also starts the names on a new description line. Two fields
    ''' give ';p1;p2'; none give an empty string.
    ''' </summary>
    Private Function GetCustomFieldsVariables() As String
10:     On Error GoTo L0
        Dim s As String

20:     s = ""

        Dim objCustomField As cCustomField
        Dim objCustomList As cCustomList

40:     For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values

50:         If s = "" Then

60:             s = GetCustomField_PlaceHolderName(objCustomField.Name)
70:         Else
80:             s &= ";" & GetCustomField_PlaceHolderName(objCustomField.Name)
90:         End If

100:    Next

120:    For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values

130:        If s = "" Then

140:            s = GetCustomField_PlaceHolderName(objCustomList.Name)
150:        Else
160:            s &= ";" & GetCustomField_PlaceHolderName(objCustomList.Name)
170:        End If

180:    Next


290:    If s <> "" Then

300:        s = ";" & s

310:    End If

320:    GetCustomFieldsVariables = s

330:    Exit Function
L0:

340:    Call subGlobalErrorHandler(Err, Erl, "fTemplates.GetCustomFieldsVariables", "")
    End Function
    ''' <summary>
    ''' Copying through the string form keeps edits off the team settings until saved. Each display
    ''' name becomes a list item whose Name is its DB key, and the first template is loaded with
    ''' that key in the Tag.
    ''' </summary>
    Public Sub subGetSettings()
10:     On Error GoTo L0
        Dim i As Integer
        Dim strKey, strValue, strFinalStringDisplayKey, strFinalDBKey As String

        Dim objLVI As ListViewItem


130:    tmpMessageTemplates = New cMessageTemplates
140:    tmpMessageTemplates.FromString(objTeamSettings.MessageTemplates.ToStringValues)

150:    Call subLoadDefaultTemplates(tmpMessageTemplates)


160:    For i = LBound(PRO_MESSAGETEMPLATE_DISPLAY) To UBound(PRO_MESSAGETEMPLATE_DISPLAY)


170:        strKey = PRO_MESSAGETEMPLATE_DISPLAY(i)
180:        strFinalStringDisplayKey = tmpMessageTemplates.ConvertDisplayNameToDBName(strKey)

190:        objLVI = Me.lvTemplates.Items.Add(strFinalStringDisplayKey, strKey, "template")

210:    Next

220:    strFinalDBKey = tmpMessageTemplates.ConvertDisplayNameToDBName(PRO_MESSAGETEMPLATE_DISPLAY(0))


230:    Me.HTMLEditor.Tag = strFinalDBKey
240:    strValue = tmpMessageTemplates.GetValue(strFinalDBKey)
250:    Me.HTMLEditor.HTML = strValue


260:    Me.txtSubject.Text = tmpMessageTemplates.GetValue("NotifyAllTechniciansOnNewKBPublicationSubject")
270:    Me.TopMost = False
280:    Exit Sub
L0:

290:    Call subGlobalErrorHandler(Err, Erl, "fTemplates.LoadSettings", "")
    End Sub
    ''' <summary>
    ''' Edits live only in the editor until subSaveTemplate stores them, so that runs before the
    ''' working copy is handed to the team settings and the templates section is written.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0

20:     subSaveTemplate(CStr(Me.HTMLEditor.Tag))

30:     SaveGlobalSettings = True


40:     objTeamSettings.MessageTemplates = tmpMessageTemplates
50:     objTeamSettings.SaveSettingsToRegistry(eAdminSections.enTemplates)

60:     Exit Function
L0:

70:     Call subGlobalErrorHandler(Err, Erl, "SaveGlobalSettings", "")
    End Function
    ''' <summary>
    ''' Stores the editor under strTemplateKey; an empty key means no template is loaded. The KB
    ''' notification subject goes under the key plus 'Subject'. Empty HTML, including a failed read,
    ''' keeps the stored value.
    ''' </summary>
    Public Sub subSaveTemplate(ByVal strTemplateKey As String)
        Dim strText As String

40:     On Error GoTo L1
50:     If strTemplateKey = "" Then Exit Sub

60:     Select Case strTemplateKey
            Case "NotifyAllTechniciansOnNewKBPublication"
230:            Me.tmpMessageTemplates.SetValue("NotifyAllTechniciansOnNewKBPublicationSubject", Me.txtSubject.Text)
        End Select


480:    strText = ""

490:    On Error Resume Next
500:    strText = Me.HTMLEditor.HTML
510:    Err.Clear()


520:    On Error GoTo L1
530:    If strText <> "" Then

540:        Me.tmpMessageTemplates.SetValue(strTemplateKey, strText)


550:    End If

560:    Exit Sub
L1:

570:    Call subGlobalErrorHandler(Err, Erl, "fTemplates.SaveTemplate", "")
    End Sub

    ''' <summary>
    ''' Runs captions and settings before the labels; On Error Resume Next lets the form open even
    ''' if one step fails.
    ''' </summary>
    Private Sub frmTemplates_Load(sender As Object, e As EventArgs) Handles Me.Load

10:     On Error Resume Next

20:     Me.TopMost = False

30:     subSetCaptions()
40:     subGetSettings()

50:     Me.Text = LANG_TEMPLATES_MANAGER

60:     Me.cmdSave.Text = LANG_SAVE
70:     Me.cmdExit.Text = LANG_EXIT
80:     Me.colTemplates.Text = LANG_lblSelectTemplate
90:     Me.lblTags.Text = LANG_AVAILABLE_VARIABLES
100:    Me.lblTemplateSubject.Text = LANG_lblTemplateSubject
110:    Me.cmdReset.Text = LANG_RESET_ORIGINAL
120:    Err.Clear()
    End Sub
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        ' The result is not checked; the form closes either way.
        Call SaveGlobalSettings()

        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' The working copy is dropped with the form, so nothing is saved.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click

        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' After confirmation, puts the built-in subject and body of the selected template into the
    ''' editor only; they reach tmpMessageTemplates when the editor is next stored by switching or
    ''' saving.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click

10:     On Error GoTo L1
        Dim strKey, strName As String
        Dim objResult As MsgBoxResult
        Dim strMessage As String


40:     On Error GoTo L1

50:     If Me.lvTemplates.SelectedItems Is Nothing Then Exit Sub
60:     If Me.lvTemplates.SelectedItems.Count = 0 Then Exit Sub


70:     strName = Me.lvTemplates.SelectedItems.Item(0).Text
80:     strKey = Me.lvTemplates.SelectedItems.Item(0).Name

90:     strMessage = Replace(LANG_RESET_TEMPLATE_CONFIRMATION, "[TEMPLATE_NAME]", strName)
        objResult = MsgBox(strMessage, MsgBoxStyle.OkCancel)
100:    If objResult = MsgBoxResult.Ok Then

110:        Select Case strKey
                Case "NotifyAllTechniciansOnNewKBPublication"
360:                Me.txtSubject.Text = "Notification: New KB Published {KB_ID}"
370:                Me.HTMLEditor.HTML = ExtractResourceTextContent(enNotification.enNewKB)

                ' Other keys have no built-in text and stay as they are.
                Case Else

            End Select

720:    End If
730:    Exit Sub

L1:
740:    Call subGlobalErrorHandler(Err, Erl, "fTemplates.cmdReset_Click", "")

    End Sub

    ''' <summary>
    ''' Stores the previous template under the old Tag before loading the new one, or its edits
    ''' would be lost. The event also fires when the selection clears, which the count check skips.
    ''' </summary>
    Private Sub lvTemplates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvTemplates.SelectedIndexChanged


        Dim strKey As String
        Dim strValue As String

30:     On Error GoTo L1
40:     If Me.lvTemplates.SelectedItems Is Nothing Then Exit Sub
50:     If Me.lvTemplates.SelectedItems.Count = 0 Then Exit Sub

60:     subSaveTemplate(CStr(Me.HTMLEditor.Tag))

70:     Me.txtSubject.Enabled = True
80:     Me.txtSubject.Text = ""

        ' Name holds the DB key set in subGetSettings.
        strKey = Me.lvTemplates.SelectedItems.Item(0).Name


100:    If strKey = "NotifyAllTechniciansOnNewKBPublication" Then

110:        Me.EnabledFullConstant(True)
120:    Else

130:        Me.EnabledFullConstant()


140:    End If

150:    Select Case strKey
            ' Only this template has a subject; for others the box stays empty.
            Case "NotifyAllTechniciansOnNewKBPublication"

320:            Me.txtSubject.Text = tmpMessageTemplates.GetValue("NotifyAllTechniciansOnNewKBPublicationSubject")

            Case Else


        End Select


570:    strValue = tmpMessageTemplates.GetValue(strKey)
580:    Me.HTMLEditor.HTML = strValue

590:    Me.HTMLEditor.Visible = True
600:    Me.HTMLEditor.Tag = strKey
610:    Exit Sub
L1:

620:    Call subGlobalErrorHandler(Err, Erl, "fTemplates.lstTemplates.Click", "")
    End Sub

#End Region

End Class
