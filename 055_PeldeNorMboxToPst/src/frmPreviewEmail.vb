Imports System.IO
Imports GemBox.Email

''' <summary>
''' Preview of one message of an MBOX file (double-click in the list): sender, recipients, date,
''' subject, the text of the message and its attachments, which can be saved.
''' </summary>
Public Class frmPreviewEmail
    Inherits System.Windows.Forms.Form
    ''' <summary>The MBOX file and the zero-based index of the message in it.</summary>
    Public MboxFileName As String = ""
    Public intMailIndex As Integer = 0
    Private objMessage As MailMessage = Nothing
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
20:     objMessage = MailMessageCollection.Load(MboxFileName, intMailIndex)
30:     If objMessage Is Nothing Then Exit Sub
40:     Me.Text = objMessage.Subject & " - " & fncGetFileName(MboxFileName)
50:     txtHeader.Text = "From: " & objMessage.From.ToString() & vbCrLf &
                         "To: " & objMessage.To.ToString() & vbCrLf & "Cc: " & objMessage.Cc.ToString() & vbCrLf &
                         "Sent: " & objMessage.Date & vbCrLf & "Subject: " & objMessage.Subject
60:     txtBody.Text = objMessage.BodyText
70:     For Each att As Attachment In objMessage.Attachments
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
30:     Dim intIndex As Integer = lvAttachments.SelectedItems(0).Index
40:     Using sfd As New SaveFileDialog With {.FileName = lvAttachments.SelectedItems(0).Text}
50:         If sfd.ShowDialog(Me) = DialogResult.OK Then objMessage.Attachments(intIndex).Save(sfd.FileName)
60:     End Using
70:     Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.lvAttachments_DoubleClick")
    End Sub
End Class
