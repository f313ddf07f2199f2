''' <summary>
''' Shows an error notice whose label and exit text come from mLanguages when it loads. Exit closes
''' the form, and Button1 opens a fixed web address through mFileHandling.ExecuteShell.
''' </summary>
Public Class frmFriendlyError

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmFriendlyError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = False
        lblAttentionNeeded.Text = mLanguages.CONST_ATTENDTION_NEEDED
        cmdExit.Text = mLanguages.CONST_EXIT

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim strUrl As String

        ' The address is constant, and no error details are added to it.
        strUrl = "http://www.kb-vendor.example/kb/"

        mFileHandling.ExecuteShell(strUrl)

    End Sub
End Class
