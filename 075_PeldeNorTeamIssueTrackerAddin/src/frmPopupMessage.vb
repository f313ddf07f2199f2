''' <summary>
''' Non-focusing toast placed at the lower-right of the working area: it fills its title and message
''' labels, beeps, starts a timer whose first tick hides it, and can be dismissed early by clicking
''' either label. Two extra helpers test a folder path by navigating the wb control and let the user
''' choose a folder.
''' </summary>
Public Class frmPopupMessage

    Dim nTimes As Long
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub

    ''' <summary>
    ''' True keeps Show from activating the popup, so focus stays where it was.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub PopupSystrayBalloonInteractive(ByVal strOpenMSG As String, ByVal strTitle As String)
10:     On Error GoTo L0

20:     lblInfo.Text = strOpenMSG
30:     lblTitle.Text = strTitle
40:     Me.Show()
        System.Media.SystemSounds.Beep.Play()
50:     timerPopup.Enabled = True
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "frmPopupMessage.PopupSystrayBalloonInteractive", "")
    End Sub

    Private Sub timerPopup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerPopup.Tick
        timerPopup.Enabled = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The result is True only if wb's URL has a non-empty path; Resume Next swallows failures, so
    ''' they yield False.
    ''' </summary>
    Public Function NetworkFolderAuthentication(ByVal strFolderPath As String) As Boolean
10:     On Error Resume Next

20:     wb.Navigate(strFolderPath)
30:     If wb.Url.AbsolutePath <> "" Then
40:         NetworkFolderAuthentication = True
50:     End If
60:     Err.Clear()
    End Function
    ''' <summary>
    ''' Any outcome but OK or Yes returns an empty string.
    ''' </summary>
    Public Function BrowseForFolderPath() As String
        Dim res As DialogResult
        BrowseForFolderPath = ""
        With Me.FolderBrowserDialog1
            .ShowNewFolderButton = True
            res = .ShowDialog
            If res = Windows.Forms.DialogResult.OK Or res = Windows.Forms.DialogResult.Yes Then
                BrowseForFolderPath = .SelectedPath
            End If
        End With
    End Function
    Private Sub lblTitle_Click(sender As System.Object, e As System.EventArgs) Handles lblTitle.Click
        Me.Hide()
    End Sub
    Private Sub lblInfo_Click(sender As System.Object, e As System.EventArgs) Handles lblInfo.Click
        Me.Hide()
    End Sub
End Class
