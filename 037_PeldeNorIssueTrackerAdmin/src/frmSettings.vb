' Lets the user pick an upgrade source. A folder chosen in the folder dialog is written into the
' UNC path box, and each of three option buttons passes True or False to EnableAllUpgrade. The
' browse handler treats the empty string that BrowseForFolderPath returns on cancel as no choice.
Imports PeldeNor.IssueTrackerHelper

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    Public Function BrowseForFolderPath() As String
        Dim strFolder As String = ""
        Dim Result As System.Windows.Forms.DialogResult
        With BrowseFolderDialog
            .ShowNewFolderButton = True
            Result = .ShowDialog
            ' A cancelled dialog leaves strFolder empty, so the existing UNC path text is kept.
            If Result = Windows.Forms.DialogResult.OK Or Result = Windows.Forms.DialogResult.Yes Then
                strFolder = .SelectedPath
            End If
        End With
        Return strFolder
    End Function

    Private Sub cmdBrowseUNCPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseUNCPath.Click
10:
        Const ThisMethod As String = "AutomaticUpgrade.cmdBrowseUNCPath.Click"

        Dim strUNCFolder As String = ""

20:     On Error GoTo ErrorHandler
30:     strUNCFolder = Me.BrowseForFolderPath()
40:     If strUNCFolder <> "" Then
50:         Me.txtUNCPath.Text = strUNCFolder
60:     End If

70:     Exit Sub
' Erl() reports the last numbered label reached, so the global handler learns which step failed.
ErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl(), ThisMethod, "")

    End Sub

    Private Sub optNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNone.CheckedChanged
        If optNone.Checked Then
            Call EnableAllUpgrade(False)
        End If
    End Sub
    Private Sub optAMTSite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAMTSite.CheckedChanged
        If optAMTSite.Checked Then
            Call EnableAllUpgrade(False)
        End If
    End Sub
    Private Sub optNetworkShare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNetworkShare.CheckedChanged
        ' Unlike the other two handlers, this one does not test Checked, so it runs on both
        ' checking and unchecking.
        Call EnableAllUpgrade(True)
    End Sub

End Class
