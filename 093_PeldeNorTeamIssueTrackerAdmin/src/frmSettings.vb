' Settings form handlers for choosing where upgrades come from. The folder browser fills the UNC
' path box, and the three option buttons call EnableAllUpgrade. Browsing returns an empty string
' on cancel, which the click handler treats as no change.
Imports Microsoft.Win32
Imports PeldeNor.TeamIssueTrackerHelper.modGeneral
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    Public Function BrowseForFolderPath() As String
        Dim sStr As String
        Dim r As DialogResult

        sStr = ""

        ' Returns an empty string unless the dialog reports OK or Yes, so callers test the
        ' returned text, not the dialog outcome.
        With Me.BrowseFolderDialog
            .ShowNewFolderButton = True
            r = .ShowDialog()
            If r = DialogResult.OK Or r = DialogResult.Yes Then
                sStr = .SelectedPath
            End If
            BrowseForFolderPath = sStr
        End With
    End Function

    ''' <summary>
    ''' Keeps the existing path when the user cancels. Any error goes to the shared handler along
    ''' with Erl.
    ''' </summary>
    Private Sub cmdBrowseUNCPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseUNCPath.Click
10:
20:     On Error GoTo ErrorHandler
        Dim strFolder As String
30:     strFolder = BrowseForFolderPath()
40:     If strFolder <> "" Then
50:         txtUNCPath.Text = strFolder
60:     End If

ErrorHandlerExit:
70:     Exit Sub
ErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl(), "AutomaticUpgrade.cmdBrowseUNCPath.Click", "")
    End Sub

    Private Sub optNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNone.CheckedChanged
        If optNone.Checked Then
            EnableAllUpgrade(False)
        End If
    End Sub

    Private Sub optAMTSite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAMTSite.CheckedChanged
        If optAMTSite.Checked Then
            EnableAllUpgrade(False)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other two options, this passes True on every change, whether the button became
    ''' checked or unchecked.
    ''' </summary>
    Private Sub optNetworkShare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNetworkShare.CheckedChanged
        EnableAllUpgrade(True)
    End Sub
End Class
