''' <summary>
''' The add-in's notice window: a small window at the bottom right of the screen that shows a
''' message for a few seconds (or until clicked).
''' </summary>
Public Class frmPopupMessage
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As New Label
    Friend WithEvents lblMessage As New Label
    Friend WithEvents timerClose As New Timer With {.Interval = 8000}

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.Manual
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.ClientSize = New Size(340, 100)
        lblTitle.SetBounds(8, 6, 324, 18)
        lblTitle.Font = New Font(Me.Font, FontStyle.Bold)
        lblMessage.SetBounds(8, 28, 324, 66)
        Me.Controls.AddRange({lblTitle, lblMessage})
    End Sub

    ''' <summary>
    ''' Shows strMsg under strTitle; a click or the timer hides it.
    ''' </summary>
    Public Sub PopupSystrayBalloonInteractive(ByVal strMsg As String, ByVal strTitle As String)
10:     On Error GoTo L0
20:     Me.Text = strTitle
30:     lblTitle.Text = strTitle
40:     lblMessage.Text = strMsg
50:     Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
60:     Me.Show()
70:     timerClose.Stop()
80:     timerClose.Start()
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl(), "PopupMessage.PopupSystrayBalloonInteractive", "")
    End Sub

    Private Sub timerClose_Tick(sender As Object, e As EventArgs) Handles timerClose.Tick
        timerClose.Stop()
        Me.Hide()
    End Sub

    Private Sub lblMessage_Click(sender As Object, e As EventArgs) Handles lblMessage.Click, Me.Click
        Me.Hide()
    End Sub
End Class
