''' <summary>
''' Settings of PST to MSG Converter: how saved .msg files are named (up to five fields of the item
''' joined by separators) for mail, appointments and tasks. intTab opens that kind's tab.
''' </summary>
Public Class fSettings
    Inherits System.Windows.Forms.Form
    Public intTab As Integer = 0
    Private ReadOnly tabs As New TabControl With {.Dock = DockStyle.Top, .Height = 250}
    Private WithEvents cmdOK As New Button With {.Text = "OK", .Size = New Size(100, 28), .Location = New Point(270, 260)}
    Private WithEvents cmdCancel As New Button With {.Text = "Cancel", .Size = New Size(100, 28), .Location = New Point(376, 260), .DialogResult = DialogResult.Cancel}
    Private ReadOnly cmbFields As New Dictionary(Of String, ComboBox())
    Private ReadOnly cmbSeparators As New Dictionary(Of String, ComboBox())

    Public Sub New()
        Me.Text = "Settings"
        Me.ClientSize = New Size(488, 300)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False : Me.MinimizeBox = False
        For Each strKind As String In {"Mail", "Appointment", "Task"}
            Dim page As New TabPage(strKind & " file names")
            Dim f(4) As ComboBox, s(3) As ComboBox
            For i As Integer = 0 To 4
                page.Controls.Add(New Label With {.Text = "Field " & (i + 1) & ":", .Location = New Point(10, 15 + i * 40), .AutoSize = True})
                f(i) = New ComboBox With {.Location = New Point(80, 12 + i * 40), .Width = 170, .DropDownStyle = ComboBoxStyle.DropDownList}
                LoadComboMailFields(f(i))
                page.Controls.Add(f(i))
                If i < 4 Then
                    page.Controls.Add(New Label With {.Text = "then:", .Location = New Point(260, 35 + i * 40), .AutoSize = True})
                    s(i) = New ComboBox With {.Location = New Point(300, 32 + i * 40), .Width = 160, .DropDownStyle = ComboBoxStyle.DropDownList}
                    LoadComboSeparator(s(i))
                    page.Controls.Add(s(i))
                End If
            Next
            cmbFields(strKind) = f : cmbSeparators(strKind) = s
            tabs.TabPages.Add(page)
        Next
        Me.Controls.AddRange(New Control() {tabs, cmdOK, cmdCancel})
        Me.CancelButton = cmdCancel
    End Sub

    Private Shared Function SettingNames(strKind As String) As String()
        Return {"DefaultName" & strKind & "1", "DefaultName" & strKind & "2", "DefaultName" & strKind & "3", "DefaultName" & strKind & "4", "DefaultName" & strKind & "5",
                "DefaultNameSeparator" & strKind, "DefaultNameSeparator" & strKind & "2", "DefaultNameSeparator" & strKind & "3", "DefaultNameSeparator" & strKind & "4"}
    End Function

    Private Sub fSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     For Each strKind As String In cmbFields.Keys
30:         Dim names = SettingNames(strKind)
40:         For i As Integer = 0 To 4
50:             cmbFields(strKind)(i).SelectedItem = CStr(CallByName(objGlobalSettings, "str" & names(i), CallType.Get))
60:         Next
70:         For i As Integer = 0 To 3
80:             cmbSeparators(strKind)(i).SelectedItem = CStr(CallByName(objGlobalSettings, "str" & names(5 + i), CallType.Get))
90:         Next
100:    Next
110:    If intTab >= 0 And intTab < tabs.TabCount Then tabs.SelectedIndex = intTab
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.Load")
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0
20:     For Each strKind As String In cmbFields.Keys
30:         Dim names = SettingNames(strKind)
40:         For i As Integer = 0 To 4
50:             WriteSettingToRegistry("Settings", names(i), CStr(cmbFields(strKind)(i).SelectedItem))
60:         Next
70:         For i As Integer = 0 To 3
80:             WriteSettingToRegistry("Settings", names(5 + i), CStr(cmbSeparators(strKind)(i).SelectedItem))
90:         Next
100:    Next
110:    objGlobalSettings.ReadSettings()
120:    Me.DialogResult = DialogResult.OK
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdOK_Click")
    End Sub
End Class
