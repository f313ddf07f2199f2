''' <summary>
''' The small "please wait" window shown while the publisher talks to SharePoint.
''' </summary>
Public Class frmProgressDialog
    Inherits System.Windows.Forms.Form

    Public lblCaption As New Label
    Public pb As New ProgressBar

    Public Sub New()
        Me.Text = PRODUCTNAME
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(320, 70)
        Me.ShowInTaskbar = False
        Me.TopMost = True
        lblCaption.Text = "Please wait..."
        lblCaption.SetBounds(10, 8, 300, 20)
        pb.SetBounds(10, 36, 300, 18)
        pb.Style = ProgressBarStyle.Marquee
        Me.Controls.Add(lblCaption)
        Me.Controls.Add(pb)
    End Sub
End Class
