' Dialog whose label, title, buttons and field columns take their captions from language constants
' on load, while the OK and Cancel buttons report the user's choice to the caller through
' DialogResult.
Imports PeldeNor.Core.SP
Public Class frmImportFields
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Setting DialogResult closes a form shown with ShowDialog and returns this value to the
        ' caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmImportFields_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = False
        Me.lblSelectFields.Text = LANG_CHOOSE
        Me.Text = LANG_CHOOSE
        Me.cmdOK.Text = LANG_CONFIRM
        Me.cmdCancel.Text = LANG_CANCEL
        Me.FieldName.Text = LANG_FIELD_NAME
        Me.FieldType.Text = LANG_TYPE
    End Sub
End Class
