''' <summary>
''' The small "please wait" window shown at the bottom right while a long SharePoint call runs.
''' </summary>
Public Class frmProgressDialog
    Inherits Form

    Friend WithEvents pb As AMTWebEditNET.ProgBarPlus
    Friend WithEvents lblCaption As Label

    Public Sub New()
        Me.pb = New AMTWebEditNET.ProgBarPlus()
        Me.lblCaption = New Label()
        Me.SuspendLayout()
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Location = New Point(12, 9)
        Me.lblCaption.Name = "lblCaption"
        Me.pb.Location = New Point(12, 32)
        Me.pb.Name = "pb"
        Me.pb.Size = New Size(260, 18)
        Me.ClientSize = New Size(284, 62)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.lblCaption)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.Name = "frmProgressDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmProgressDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCaption.Text = LANG_PLEASE_WAIT_PROCESSING
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub
End Class
