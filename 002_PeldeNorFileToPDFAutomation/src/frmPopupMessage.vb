''' <summary>
''' The service's notice window: a small box at the bottom right of the screen with a title and a
''' message, closing itself after a few seconds or on a click.
''' </summary>
Public Class frmPopupMessage

    Private WithEvents tmrClose As New Timer With {.Interval = 6000}

    ''' <summary>Shows the message (from any thread) near the notification area.</summary>
    Public Sub PopupSystrayBalloonInteractive(ByVal strMsg As String, ByVal strTitle As String)
10:     On Error GoTo L0
20:     If Me.InvokeRequired Then
30:         Me.BeginInvoke(New Action(Of String, String)(AddressOf PopupSystrayBalloonInteractive), strMsg, strTitle)
40:         Exit Sub
50:     End If
60:     lblTitle.Text = strTitle
70:     lblMessage.Text = strMsg
80:     Me.SetDesktopLocation(Screen.PrimaryScreen.WorkingArea.Right - Me.Width - 8, Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height - 8)
90:     Me.Show()
100:    tmrClose.Stop()
110:    tmrClose.Start()
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPopupMessage.PopupSystrayBalloonInteractive")
    End Sub

    Private Sub tmrClose_Tick(sender As Object, e As EventArgs) Handles tmrClose.Tick
        tmrClose.Stop()
        Me.Hide()
    End Sub

    Private Sub lblMessage_Click(sender As Object, e As EventArgs) Handles lblMessage.Click, lblTitle.Click
        tmrClose.Stop()
        Me.Hide()
    End Sub

End Class
