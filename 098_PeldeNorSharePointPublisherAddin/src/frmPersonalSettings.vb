''' <summary>
''' The user's own options of the publisher (kept in the registry, read by the client program):
''' the progress window, and opening the list after a whole folder was published.
''' </summary>
Public Class frmPersonalSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkHideProgressBar As New CheckBox
    Friend WithEvents chkOpenPublishedList As New CheckBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = LANG_cmdPersonalSettings.TrimEnd("."c)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(440, 110)
        chkHideProgressBar.SetBounds(12, 12, 416, 22)
        chkOpenPublishedList.SetBounds(12, 40, 416, 22)
        cmdOK.SetBounds(252, 76, 84, 26)
        cmdCancel.SetBounds(344, 76, 84, 26)
        chkHideProgressBar.Text = LANG_HIDE_PROGRESS_BAR
        chkOpenPublishedList.Text = LANG_OPEN_PUBLISHED_LIST
        cmdOK.Text = LANG_OK
        cmdCancel.Text = LANG_CANCEL
        Me.Controls.AddRange({chkHideProgressBar, chkOpenPublishedList, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub frmPersonalSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error GoTo L0
20:     chkHideProgressBar.Checked = objTeamSettings.intHideProgressBar <> 0 And objTeamSettings.intHideProgressBar <> -1
30:     chkOpenPublishedList.Checked = objTeamSettings.OpenPublishedItemInWebBrowser <> 0
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl(), "PersonalSettings.Load", "")
    End Sub

    ''' <summary>
    ''' Saves the options to the registry, where the client program reads them.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0
20:     objTeamSettings.intHideProgressBar = IIf(chkHideProgressBar.Checked, 1, 0)
30:     objTeamSettings.OpenPublishedItemInWebBrowser = IIf(chkOpenPublishedList.Checked, 1, 0)
40:     objTeamSettings.SaveMySettingsToRegistry()
50:     Me.DialogResult = DialogResult.OK
60:     Me.Close()
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl(), "PersonalSettings.cmdOK_Click", "")
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
