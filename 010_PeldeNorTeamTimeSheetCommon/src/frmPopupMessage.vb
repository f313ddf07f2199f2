' Shows a notification in the bottom-right corner with a title and a message, then beeps. It hides
' when timerPopup first ticks or when either label is clicked.
Imports System.Windows.Forms

Public Class frmPopupMessage

    Dim nTimes As Long

    ''' <summary>
    ''' The working area excludes the taskbar, so the form's bottom-right corner meets the usable
    ''' corner of the screen.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)

    End Sub
    Public Sub PopupSystrayBalloonInteractive(ByVal strOpenMSG As String, strTitle As String)
10:     On Error GoTo GlobalErrHandler

20:     Me.lblInfo.Text = strOpenMSG
30:     Me.lblTitle.Text = strTitle
        Me.Visible = True
40:
50:     Media.SystemSounds.Beep.Play()
60:     timerPopup.Enabled = True
70:     Exit Sub
GlobalErrHandler:
80:     Call subGlobalErrorHandler(Err, Erl, "frmPopupMessage.PopupSystrayBalloonInteractive", "")
    End Sub

    ''' <summary>
    ''' Disabling the timer here stops later ticks until the next popup call turns it back on.
    ''' </summary>
    Private Sub timerPopup_Tick(sender As Object, e As EventArgs) Handles timerPopup.Tick
        timerPopup.Enabled = False
        Me.Visible = False
    End Sub

    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click
        Me.Hide()
    End Sub

    Private Sub lblInfo_Click(sender As Object, e As EventArgs) Handles lblInfo.Click
        Me.Hide()
    End Sub
End Class
