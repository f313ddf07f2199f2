''' <summary>
''' A small message window at the bottom right of the screen that closes itself after a few
''' seconds, so that a message does not stop the user's work in Outlook.
''' </summary>
Public Class frmPopupMessage
    Inherits System.Windows.Forms.Form
    Friend WithEvents lblTitle As New Label
    Friend WithEvents lblMessage As New Label
    Friend WithEvents timerClose As New Timer

    Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.StartPosition = FormStartPosition.Manual
        Me.ClientSize = New Size(360, 110)
        lblTitle.SetBounds(8, 6, 344, 18)
        lblTitle.Font = New Font(Me.Font, FontStyle.Bold)
        lblMessage.SetBounds(8, 28, 344, 76)
        Me.Controls.Add(lblTitle)
        Me.Controls.Add(lblMessage)
        timerClose.Interval = 6000
    End Sub

    Public Sub ShowMessage(ByVal strMsg As String, ByVal strTitle As String)
        Me.Text = strTitle
        lblTitle.Text = strTitle
        lblMessage.Text = strMsg
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
        Me.Show()
        timerClose.Start()
    End Sub

    Private Sub timerClose_Tick(sender As Object, e As EventArgs) Handles timerClose.Tick
        timerClose.Stop()
        Me.Close()
    End Sub

    Private Sub lblMessage_Click(sender As Object, e As EventArgs) Handles lblMessage.Click
        Me.Close()
    End Sub
End Class
