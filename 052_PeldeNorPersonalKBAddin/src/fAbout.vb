''' <summary>
''' The add-in's About window (ribbon "About"): product, version and copyright of the add-in, and
''' the licence state.
''' </summary>
Public Class fAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblInfo As New Label
    Friend WithEvents cmdOK As New Button

    Public Sub New()
        Me.Text = "About " & mMain.PRODUCTNAME
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ClientSize = New Size(380, 150)
        lblInfo.SetBounds(12, 12, 356, 96)
        cmdOK.Text = "OK"
        cmdOK.Name = "cmdOK"
        cmdOK.SetBounds(288, 114, 80, 26)
        cmdOK.DialogResult = DialogResult.OK
        Me.AcceptButton = cmdOK
        Me.Controls.Add(lblInfo)
        Me.Controls.Add(cmdOK)
    End Sub

    Private Sub fAbout_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next
        Dim strLicence As String
        If blnRegistered Then
            strLicence = "Registered to " & strRegisteredEmail
        ElseIf intRemainingdays > 0 Then
            strLicence = "Trial: " & intRemainingdays & " day(s) left"
        Else
            strLicence = "Unregistered"
        End If
        lblInfo.Text = mMain.PRODUCTNAME & " Add-in" & vbNewLine & "Version " & GetType(fAbout).Assembly.GetName().Version.ToString() & vbNewLine & My.Application.Info.Copyright & vbNewLine & vbNewLine & strLicence
        Err.Clear()
    End Sub
End Class
