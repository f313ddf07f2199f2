''' <summary>
''' Lets the manager tick which of the unmapped Outlook fields get a new column in the list;
''' objSelectedFields holds the ticked ones after OK.
''' </summary>
Public Class frmChooseFieldsToBeCreated
    Inherits System.Windows.Forms.Form

    Public objSelectedFields As New cOutlookFields
    Private objAllFields As New cOutlookFields
    Friend WithEvents lstFields As New CheckedListBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Text = "Choose the fields to be created"
        ClientSize = New Size(360, 320)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        lstFields.SetBounds(10, 10, 340, 260)
        lstFields.CheckOnClick = True
        cmdOK.SetBounds(190, 282, 75, 27) : cmdOK.Text = "OK"
        cmdCancel.SetBounds(275, 282, 75, 27) : cmdCancel.Text = "Cancel"
        Controls.AddRange(New Control() {lstFields, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    ''' <summary>Lists the fields by caption, all ticked.</summary>
    Public Sub LoadFields(ByVal objFields As cOutlookFields)
        objAllFields = objFields
        lstFields.Items.Clear()
        For Each objField As cOutlookField In objFields.dicList.Values
            lstFields.Items.Add(objField.FieldCaption, True)
        Next
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        objSelectedFields = New cOutlookFields
        For Each objField As cOutlookField In objAllFields.dicList.Values
            If lstFields.CheckedItems.Contains(objField.FieldCaption) Then objSelectedFields.dicList.Add(objField.FieldName, objField)
        Next
        DialogResult = DialogResult.OK
    End Sub

End Class
