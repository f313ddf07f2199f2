''' <summary>
''' A small window at the bottom right of the screen that shows a message for a few seconds.
''' </summary>
Public Class frmPopupMessage
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As New Label With {.Location = New Point(8, 6), .AutoSize = True, .Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)}
    Friend WithEvents lblMessage As New Label With {.Location = New Point(8, 28), .Size = New Size(320, 70)}
    Friend WithEvents tmrClose As New Timer

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        TopMost = True
        StartPosition = FormStartPosition.Manual
        ClientSize = New Size(336, 104)
        Controls.AddRange(New Control() {lblTitle, lblMessage})
    End Sub

    Public Sub ShowMessage(ByVal strMessage As String, ByVal strTitle As String, ByVal intSeconds As Integer)
        Text = strTitle
        lblTitle.Text = strTitle
        lblMessage.Text = strMessage
        SetDesktopLocation(Screen.PrimaryScreen.WorkingArea.Right - Width, Screen.PrimaryScreen.WorkingArea.Bottom - Height)
        tmrClose.Interval = Math.Max(1, intSeconds) * 1000
        tmrClose.Start()
        Show()
    End Sub

    Private Sub tmrClose_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrClose.Tick
        tmrClose.Stop()
        Hide()
    End Sub

    Private Sub lblMessage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblMessage.Click
        Hide()
    End Sub
End Class
