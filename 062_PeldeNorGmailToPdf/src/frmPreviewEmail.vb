''' <summary>
''' Preview of one e-mail of the list: fetched by Uid from the folder its account has selected and
''' shown as headers, attachment names and the plain-text body.
''' </summary>
Public Class frmPreviewEmail
    Inherits System.Windows.Forms.Form

    Public Uid As String = ""
    Public ImapAccount As String = ""
    Public EmailFolderPath As String = ""

    Private WithEvents txtHeader As New TextBox
    Private WithEvents txtBody As New TextBox

    Public Sub New()
        txtHeader.Multiline = True
        txtHeader.ReadOnly = True
        txtHeader.Dock = DockStyle.Top
        txtHeader.Height = 110
        txtBody.Multiline = True
        txtBody.ReadOnly = True
        txtBody.ScrollBars = ScrollBars.Both
        txtBody.Dock = DockStyle.Fill
        Me.Controls.Add(txtBody)
        Me.Controls.Add(txtHeader)
        Me.ClientSize = New Size(720, 520)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Email Preview"
    End Sub

    Private Sub frmPreviewEmail_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error GoTo ErrorHandler
20:     If Not objImapConnectors.ContainsKey(ImapAccount) Then Exit Sub
30:     Dim objMessage As GemBox.Email.MailMessage = objImapConnectors(ImapAccount).GetImapMailMessage(Uid)
40:     If objMessage Is Nothing Then Exit Sub
50:     Me.Text = "Email Preview - " & objMessage.Subject
60:     Dim lstAttachments As New List(Of String)
70:     For Each objAttachment As GemBox.Email.Attachment In objMessage.Attachments
80:         lstAttachments.Add(objAttachment.FileName)
90:     Next
100:    txtHeader.Text = "From: " & objMessage.From.ToString & vbCrLf &
                         "To: " & objMessage.To.ToString & vbCrLf &
                         "Cc: " & objMessage.Cc.ToString & vbCrLf &
                         "Date: " & objMessage.Date.ToString & vbCrLf &
                         "Subject: " & objMessage.Subject & vbCrLf &
                         "Attachments: " & String.Join("; ", lstAttachments) & vbCrLf &
                         "Folder: " & EmailFolderPath
110:    txtBody.Text = Replace(Replace(objMessage.BodyText, vbCrLf, vbLf), vbLf, vbCrLf)
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.frmPreviewEmail_Load")
    End Sub
End Class
