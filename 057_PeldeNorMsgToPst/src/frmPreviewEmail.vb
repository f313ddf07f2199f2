Imports System.IO

''' <summary>
''' Preview of one MSG file (double-click in the list): sender, recipients, date, subject, the text
''' of the message and its attachments, which can be saved.
''' </summary>
Public Class frmPreviewEmail
    Inherits System.Windows.Forms.Form
    Public MsgFile As String = ""
    Private objMessage As Object = Nothing
    Private WithEvents txtHeader As New TextBox With {.Dock = DockStyle.Top, .Height = 80, .Multiline = True, .ReadOnly = True}
    Private WithEvents lvAttachments As New ListView With {.Dock = DockStyle.Bottom, .Height = 70, .View = View.List}
    Private WithEvents txtBody As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both}

    Public Sub New()
        Me.ClientSize = New System.Drawing.Size(700, 500)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Controls.Add(txtBody)
        Me.Controls.Add(lvAttachments)
        Me.Controls.Add(txtHeader)
    End Sub

    Private Sub frmPreviewEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     If objRdoSession Is Nothing Then StartRdoSession(False)
30:     objMessage = objRdoSession.GetMessageFromMsgFile(MsgFile)
40:     Me.Text = objMessage.Subject & " - " & fncGetFileName(MsgFile)
50:     txtHeader.Text = "From: " & objMessage.SenderName & " <" & objMessage.SenderEmailAddress & ">" & vbCrLf &
                         "To: " & objMessage.To & vbCrLf & "Cc: " & objMessage.CC & vbCrLf &
                         "Sent: " & objMessage.SentOn & vbCrLf & "Subject: " & objMessage.Subject
60:     txtBody.Text = objMessage.Body
70:     For Each att As Object In objMessage.Attachments
80:         lvAttachments.Items.Add(att.FileName, att.FileName, "")
90:     Next
100:    Exit Sub
L0:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.Load")
    End Sub

    ''' <summary>Double-click an attachment to save it.</summary>
    Private Sub lvAttachments_DoubleClick(sender As Object, e As EventArgs) Handles lvAttachments.DoubleClick
10:     On Error GoTo L0
20:     If lvAttachments.SelectedItems.Count = 0 Then Exit Sub
30:     Dim intIndex As Integer = lvAttachments.SelectedItems(0).Index + 1
40:     Using sfd As New SaveFileDialog With {.FileName = lvAttachments.SelectedItems(0).Text}
50:         If sfd.ShowDialog(Me) = DialogResult.OK Then objMessage.Attachments.Item(intIndex).SaveAsFile(sfd.FileName)
60:     End Using
70:     Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.lvAttachments_DoubleClick")
    End Sub
End Class
