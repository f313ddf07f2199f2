''' <summary>
''' Edits a Bates numbering template of objGlobalSettings.Bates (prefix, start number, digits,
''' suffix, page corner) and stores the list (fSettings' New / Edit buttons).
''' </summary>
Public Class frmBates
    Inherits System.Windows.Forms.Form

    Public TemplateNameToEdit As String = ""
    Public blnSettingsMode As Boolean = False

    Friend WithEvents lblTemplateName As New Label With {.Text = "Template name:", .Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents tbTemplateName As New TextBox With {.Location = New Point(130, 12), .Width = 250}
    Friend WithEvents lblPrefix As New Label With {.Text = "Prefix:", .Location = New Point(12, 47), .AutoSize = True}
    Friend WithEvents tbPrefix As New TextBox With {.Location = New Point(130, 44), .Width = 120}
    Friend WithEvents lblSuffix As New Label With {.Text = "Suffix:", .Location = New Point(12, 79), .AutoSize = True}
    Friend WithEvents tbSuffix As New TextBox With {.Location = New Point(130, 76), .Width = 120}
    Friend WithEvents lblStart As New Label With {.Text = "Start number:", .Location = New Point(12, 111), .AutoSize = True}
    Friend WithEvents nudStart As New NumericUpDown With {.Location = New Point(130, 108), .Width = 100, .Minimum = 0, .Maximum = 99999999, .Value = 1}
    Friend WithEvents lblDigits As New Label With {.Text = "Digits:", .Location = New Point(250, 111), .AutoSize = True}
    Friend WithEvents nudDigits As New NumericUpDown With {.Location = New Point(310, 108), .Width = 70, .Minimum = 1, .Maximum = 12, .Value = 6}
    Friend WithEvents lblPlacement As New Label With {.Text = "Placement:", .Location = New Point(12, 143), .AutoSize = True}
    Friend WithEvents cboPlacement As New ComboBox With {.Location = New Point(130, 140), .Width = 150, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblWarning As New Label With {.Location = New Point(12, 175), .Size = New Size(370, 18), .ForeColor = Color.DarkRed}
    Friend WithEvents cmdSave As New Button With {.Text = "OK", .Location = New Point(210, 200), .Size = New Size(80, 28)}
    Friend WithEvents cmdExit As New Button With {.Text = "Cancel", .Location = New Point(300, 200), .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Bates Numbering"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(395, 240)
        Me.CancelButton = cmdExit
        cboPlacement.Items.AddRange(New Object() {"Top Left", "Top Center", "Top Right", "Bottom Left", "Bottom Center", "Bottom Right"})
        Me.Controls.AddRange(New Control() {lblTemplateName, tbTemplateName, lblPrefix, tbPrefix, lblSuffix, tbSuffix, lblStart, nudStart,
            lblDigits, nudDigits, lblPlacement, cboPlacement, lblWarning, cmdSave, cmdExit})
    End Sub

    Private Sub frmBates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     tbTemplateName.Text = TemplateNameToEdit
30:     cboPlacement.SelectedIndex = enBatesPlacement.BottomRight
40:     If TemplateNameToEdit <> "" AndAlso objGlobalSettings.Bates.dicList.ContainsKey(TemplateNameToEdit) Then
50:         Dim b As cBate = objGlobalSettings.Bates.dicList(TemplateNameToEdit)
60:         tbTemplateName.ReadOnly = True
70:         Me.Text = "Edit Bates Numbering"
80:         tbPrefix.Text = b.strPrefix
90:         tbSuffix.Text = b.strSuffix
100:        nudStart.Value = Math.Max(0, b.intStartNumber)
110:        nudDigits.Value = Math.Max(1, Math.Min(12, b.intDigits))
120:        cboPlacement.SelectedIndex = b.intPlacement
        Else
130:        Me.Text = "New Bates Numbering"
        End If
140:    Exit Sub
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmBates.frmBates_Load")
    End Sub

    ''' <summary>A template needs a name; no field may hold | or &gt;.</summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     Dim b As New cBate
30:     b.BatesTemplateName = Trim(tbTemplateName.Text)
40:     If b.BatesTemplateName = "" Then
50:         lblWarning.Text = "Enter a template name to continue!"
60:         Exit Sub
        End If
70:     For Each s As String In New String() {b.BatesTemplateName, tbPrefix.Text, tbSuffix.Text}
80:         If InStr(s, "|") > 0 Or InStr(s, ">") > 0 Then
90:             lblWarning.Text = "The fields cannot contain | or >."
100:            Exit Sub
            End If
110:    Next
120:    b.strPrefix = tbPrefix.Text
130:    b.strSuffix = tbSuffix.Text
140:    b.intStartNumber = CInt(nudStart.Value)
150:    b.intDigits = CInt(nudDigits.Value)
160:    b.intPlacement = cboPlacement.SelectedIndex
170:    objGlobalSettings.Bates.dicList(b.BatesTemplateName) = b
180:    objGlobalSettings.SaveBatesTemplates()
190:    TemplateNameToEdit = b.BatesTemplateName
200:    Me.DialogResult = DialogResult.OK
210:    Exit Sub
L0:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmBates.cmdSave_Click")
    End Sub

End Class
