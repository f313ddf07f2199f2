Imports AddinExpress.OL

''' <summary>
''' The KB article's form region (KBForm: inspectors of IPM.POST.TKB.KB): the article's KB ID,
''' problem category and type and its "not ready for use" flag, edited beside the article's body.
''' Save writes them to the article, giving it the next KB ID when it has none yet (the ID also
''' goes into the subject when that option is on); Delete removes the article after asking.
''' </summary>
Public Class adxKBForm
    Inherits AddinExpress.OL.ADXOlForm

    Private ouiPostItem As Object = Nothing

    Friend WithEvents lblID As New Label
    Friend WithEvents lblCategory As New Label
    Friend WithEvents cboProblemCategory As New ComboBox
    Friend WithEvents lblType As New Label
    Friend WithEvents cboProblemType As New ComboBox
    Friend WithEvents chkNotReadyForUse As New CheckBox
    Friend WithEvents cbSaveKB As New Button
    Friend WithEvents cbDeleteKB As New Button

    Public Sub New()
        Me.Text = "Personal Knowledgebase"
        Me.ClientSize = New Size(560, 64)
        lblID.SetBounds(8, 8, 120, 20)
        lblCategory.Text = "Category" : lblCategory.SetBounds(136, 8, 64, 20)
        cboProblemCategory.Name = "cboProblemCategory" : cboProblemCategory.SetBounds(200, 6, 150, 21)
        lblType.Text = "Type" : lblType.SetBounds(136, 36, 64, 20)
        cboProblemType.Name = "cboProblemType" : cboProblemType.SetBounds(200, 34, 150, 21)
        chkNotReadyForUse.Name = "chkNotReadyForUse" : chkNotReadyForUse.Text = "Not ready for use" : chkNotReadyForUse.SetBounds(8, 36, 124, 20)
        cbSaveKB.Name = "cbSaveKB" : cbSaveKB.Text = "Save" : cbSaveKB.SetBounds(364, 6, 90, 24)
        cbDeleteKB.Name = "cbDeleteKB" : cbDeleteKB.Text = "Delete" : cbDeleteKB.SetBounds(460, 6, 90, 24)
        Me.Controls.AddRange(New Control() {lblID, lblCategory, cboProblemCategory, lblType, cboProblemType, chkNotReadyForUse, cbSaveKB, cbDeleteKB})
    End Sub

    ''' <summary>The article of the inspector the region opens in: its fields into the controls.</summary>
    Private Sub adxKBForm_ADXNewInspector(sender As Object, args As ADXNewInspectorEventArgs) Handles Me.ADXNewInspector
10:     On Error GoTo L0
20:     ouiPostItem = args.InspectorObj.CurrentItem
30:     If objTeamSettings Is Nothing Then Exit Sub
40:     Dim intID As Integer = fnz(GetFieldValueFromItem(ouiPostItem, KB_ID, VariantType.String, False), VariantType.Integer)
50:     lblID.Text = If(intID = 0, "KB ID: (new)", "KB ID: " & intID)
60:     subAddToComboOrList(cboProblemCategory, objTeamSettings.dicProblemCategories.dicList, True)
70:     cboProblemCategory.Text = CStr(fnz(GetFieldValueFromItem(ouiPostItem, KB_PROBLEMCATEGORY, VariantType.String, False)))
80:     cboProblemType.Text = CStr(fnz(GetFieldValueFromItem(ouiPostItem, KB_PROBLEMTYPE, VariantType.String, False)))
90:     chkNotReadyForUse.Checked = (CStr(fnz(GetFieldValueFromItem(ouiPostItem, KB_NOTREADYFORUSE, VariantType.String, False))) = "1")
100:    Exit Sub
L0:
110:    subGlobalErrorHandler(Err, Erl, "adxKBForm.NewInspector", "")
    End Sub

    ''' <summary>The types of the chosen category.</summary>
    Private Sub cboProblemCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemCategory.SelectedIndexChanged
10:     On Error Resume Next
20:     cboProblemType.Items.Clear()
30:     If objTeamSettings.problemCategoryTypes.ContainsKey(cboProblemCategory.Text) Then
40:         subAddToComboOrList(cboProblemType, objTeamSettings.problemCategoryTypes.Item(cboProblemCategory.Text).dicList, True)
50:     End If
60:     Err.Clear()
    End Sub

    Private Sub cbSaveKB_Click(sender As Object, e As EventArgs) Handles cbSaveKB.Click
10:     On Error GoTo L0
20:     If ouiPostItem Is Nothing Then Exit Sub
30:     Dim objFields As Object = ouiPostItem.UserProperties
40:     subSetUserDefinedFieldValue(objFields, KB_PROBLEMCATEGORY, Trim(cboProblemCategory.Text))
50:     subSetUserDefinedFieldValue(objFields, KB_PROBLEMTYPE, Trim(cboProblemType.Text))
60:     subSetUserDefinedFieldValue(objFields, KB_NOTREADYFORUSE, If(chkNotReadyForUse.Checked, "1", "0"))
70:     subSetUserDefinedFieldValue(objFields, KB_EDITOR, OutlookCurrentUserName)
80:     Dim intID As Integer = fnz(GetFieldValueFromItem(ouiPostItem, KB_ID, VariantType.String, False), VariantType.Integer)
90:     If intID = 0 Then
100:        intID = GetNewKBID()
110:        If intID <> 0 Then
120:            subSetUserDefinedFieldValue(objFields, KB_ID, CStr(intID))
130:            subSetUserDefinedFieldValue(objFields, KB_IDS, CStr(intID + TKB_KBNUMBER_DIGITS))
140:            If objTeamSettings.intAddIdToKBSubject <> 0 Then ouiPostItem.Subject = GetKBSubjectWithID(intID, StripExistingIDFromSubject(CStr(ouiPostItem.Subject)))
150:        End If
160:    End If
170:    ouiPostItem.Save()
180:    lblID.Text = If(intID = 0, "KB ID: (new)", "KB ID: " & intID)
190:    Exit Sub
L0:
200:    subGlobalErrorHandler(Err, Erl, "adxKBForm.cbSaveKB_Click", "")
    End Sub

    Private Sub cbDeleteKB_Click(sender As Object, e As EventArgs) Handles cbDeleteKB.Click
10:     On Error GoTo L0
20:     If ouiPostItem Is Nothing Then Exit Sub
30:     If MsgBox("Are you sure you want to delete this KB permanently?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, TOOLBARNAME) = MsgBoxResult.Yes Then
40:         ouiPostItem.Delete()
50:         ouiPostItem = Nothing
            ' the article's window closes; the region (cached for the next article) is hidden
55:         CType(InspectorObj, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
60:         Me.Hide()
70:     End If
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "adxKBForm.cbDeleteKB_Click", "")
    End Sub
End Class
