' Copied from the Personal line's manager (048). The colour picker of the project list (nowhere in the repo): one button per Outlook category
' colour (indexes 0-25, named and coloured through the library's GetOutlookCategoryColorName and
' GetOleColorFromColorIndex); the chosen index and colour are read back by frmManagerList.
Public Class fCategoriesColors
    Inherits System.Windows.Forms.Form

    ''' <summary>The chosen colour index, -1 when the window was closed without a choice.</summary>
    Public intSelectedIndex As Integer = -1
    Public SelectedColor As Color

    Private WithEvents flpColors As New FlowLayoutPanel

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.Manual
        Me.Text = "Category Colors"
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(4 * 132 + 8, 7 * 28 + 8)
        flpColors.Dock = DockStyle.Fill
        flpColors.Padding = New Padding(4)
        Me.Controls.Add(flpColors)
    End Sub

    ''' <summary>
    ''' Fills the window with the colours; the one at intSelectedIndex is shown pressed.
    ''' </summary>
    Public Sub LoadColors()
10:     On Error GoTo L0

        Dim intIndex As Integer
        Dim cmd As Button
20:     flpColors.Controls.Clear()
30:     For intIndex = 0 To 25
40:         cmd = New Button
50:         cmd.Width = 128
60:         cmd.Height = 24
70:         cmd.Tag = intIndex
80:         cmd.Text = GetOutlookCategoryColorName(intIndex)
90:         cmd.BackColor = GetOleColorFromColorIndex(intIndex)
100:        cmd.ForeColor = IdealTextColor(cmd.BackColor)
110:        cmd.FlatStyle = FlatStyle.Flat
120:        cmd.FlatAppearance.BorderSize = IIf(intIndex = intSelectedIndex, 3, 1)
130:        AddHandler cmd.Click, AddressOf cmdColor_Click
140:        flpColors.Controls.Add(cmd)
        Next
150:    intSelectedIndex = -1

160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "fCategoriesColors.LoadColors", "")
    End Sub

    Private Sub cmdColor_Click(sender As Object, e As EventArgs)
10:     On Error GoTo L0
20:     intSelectedIndex = CInt(CType(sender, Button).Tag)
30:     SelectedColor = CType(sender, Button).BackColor
40:     Me.DialogResult = DialogResult.OK
50:     Me.Close()
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "fCategoriesColors.cmdColor_Click", "")
    End Sub
End Class
