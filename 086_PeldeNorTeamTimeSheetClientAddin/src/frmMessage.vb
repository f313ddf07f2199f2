' Copied from the Personal line's add-in (038).
''' <summary>
''' The problems dialog of a report (ShowProblemsDialog): the items that could not be reported and
''' why, in a read-only text box with an OK button.
''' </summary>
Public Class frmMessage
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtMessage As New TextBox
    Friend WithEvents cmdOK As New Button

    Public Sub New()
        Me.Text = "Team TimeSheet - Items not reported"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(520, 320)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        txtMessage.Multiline = True
        txtMessage.ReadOnly = True
        txtMessage.ScrollBars = ScrollBars.Vertical
        txtMessage.SetBounds(8, 8, 504, 266)
        txtMessage.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        cmdOK.Text = "OK"
        cmdOK.Name = "cmdOK"
        cmdOK.SetBounds(432, 284, 80, 26)
        cmdOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdOK.DialogResult = DialogResult.OK
        Me.AcceptButton = cmdOK
        Me.Controls.Add(txtMessage)
        Me.Controls.Add(cmdOK)
    End Sub

    Public Sub ShowMessage(ByVal strMessage As String)
        txtMessage.Text = Replace(Replace(strMessage, vbCrLf, vbLf), vbLf, vbCrLf)
    End Sub
End Class
