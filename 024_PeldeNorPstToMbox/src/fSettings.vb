''' <summary>
''' Settings of PST to MBOX Converter: one MBOX per folder, or split into several MBOX files by
''' size, by number of emails, by sender or by year (cSettings, read by mMain.ConvertRdoFolderToMbox).
''' </summary>
Public Class fSettings
    Inherits System.Windows.Forms.Form
    Private WithEvents chkMultiple As New CheckBox With {.Text = "Split each folder into several MBOX files", .Location = New Point(12, 12), .AutoSize = True}
    Private ReadOnly cmbSplit As New ComboBox With {.Location = New Point(30, 42), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly cmbSize As New ComboBox With {.Location = New Point(240, 42), .Width = 100, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly numCount As New NumericUpDown With {.Location = New Point(240, 72), .Width = 100, .Minimum = 1, .Maximum = 1000000}
    Private WithEvents cmdOK As New Button With {.Text = "OK", .Size = New Size(100, 28), .Location = New Point(134, 110)}
    Private WithEvents cmdCancel As New Button With {.Text = "Cancel", .Size = New Size(100, 28), .Location = New Point(240, 110), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Settings"
        Me.ClientSize = New Size(352, 150)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False : Me.MinimizeBox = False
        cmbSplit.Items.AddRange(New Object() {"By size", "By number of emails", "By sender", "By year"})
        cmbSize.Items.AddRange(New Object() {"50 MB", "100 MB", "200 MB", "300 MB", "400 MB", "500 MB", "600 MB", "700 MB", "800 MB", "900 MB", "1 GB"})
        Me.Controls.AddRange(New Control() {chkMultiple, cmbSplit, cmbSize, New Label With {.Text = "Emails per file:", .Location = New Point(30, 75), .AutoSize = True}, numCount, cmdOK, cmdCancel})
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub fSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     chkMultiple.Checked = (objGlobalSettings.intCreateMultipleMboxFiles <> 0)
30:     cmbSplit.SelectedIndex = Math.Max(0, Math.Min(3, objGlobalSettings.intMboxCopies))
40:     cmbSize.SelectedIndex = Math.Max(0, Math.Min(10, objGlobalSettings.intSize))
50:     numCount.Value = Math.Max(1, objGlobalSettings.intEmailsCount)
60:     chkMultiple_CheckedChanged(Nothing, Nothing)
70:     Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.Load")
    End Sub

    Private Sub chkMultiple_CheckedChanged(sender As Object, e As EventArgs) Handles chkMultiple.CheckedChanged
        cmbSplit.Enabled = chkMultiple.Checked
        cmbSize.Enabled = chkMultiple.Checked
        numCount.Enabled = chkMultiple.Checked
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0
20:     objGlobalSettings.intCreateMultipleMboxFiles = If(chkMultiple.Checked, 1, 0)
30:     objGlobalSettings.intMboxCopies = cmbSplit.SelectedIndex
40:     objGlobalSettings.intSize = cmbSize.SelectedIndex
50:     objGlobalSettings.intEmailsCount = CInt(numCount.Value)
60:     objGlobalSettings.WriteSettings()
70:     Me.DialogResult = DialogResult.OK
80:     Me.Close()
90:     Exit Sub
L0:
100:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdOK_Click")
    End Sub
End Class
