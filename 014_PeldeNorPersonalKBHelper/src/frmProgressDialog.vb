''' <summary>
''' Sets its caption from LANG_PLEASE_WAIT_PROCESSING and parks itself at the working area's
''' bottom-right corner when loaded.
''' </summary>
Public Class frmProgressDialog
    Private Sub frmProgressDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCaption.Text = LANG_PLEASE_WAIT_PROCESSING
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub
End Class
