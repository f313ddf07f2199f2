Namespace PeldeNor.OLAP.Helper
''' <summary>
''' Shows an error report: the application, its build and the report text, with a button that
''' puts the report into a new mail to the vendor and one that closes the window.
''' </summary>
Public Class frmErrorReport
	Inherits System.Windows.Forms.Form

	Friend WithEvents lblTitle As New Label With {.Location = New Point(12, 9), .AutoSize = True, .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)}
	Friend WithEvents lblBuild As New Label With {.Location = New Point(14, 34), .AutoSize = True}
	Friend WithEvents lblInfo As New Label With {.Location = New Point(14, 56), .Size = New Size(470, 30), .Text = "An unexpected error occurred. You can send this report to us so that we can fix it."}
	Friend WithEvents txtReport As New TextBox With {.Location = New Point(14, 90), .Size = New Size(470, 270), .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both}
	Friend WithEvents cmdOpenEmail As New Button With {.Location = New Point(248, 372), .Size = New Size(120, 28), .Text = "Send report"}
	Friend WithEvents cmdCancel As New Button With {.Location = New Point(374, 372), .Size = New Size(110, 28), .Text = "Close"}

	Public Sub New()
		Text = "Error Report"
		ClientSize = New Size(498, 412)
		FormBorderStyle = FormBorderStyle.FixedDialog
		MaximizeBox = False : MinimizeBox = False
		StartPosition = FormStartPosition.CenterScreen
		Controls.AddRange(New Control() {lblTitle, lblBuild, lblInfo, txtReport, cmdOpenEmail, cmdCancel})
		CancelButton = cmdCancel
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
		Me.Hide()
	End Sub

	Private Sub cmdOpenEmail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpenEmail.Click
		Me.Hide()
		modErrorHandling.subOpenEmail(txtReport.Text)
	End Sub
End Class

''' <summary>
''' Points the user to a knowledge-base article about a known error (for example the missing ACE
''' provider); the button opens the article.
''' </summary>
Public Class frmErrorKBDialog
	Inherits System.Windows.Forms.Form

	Public KB_URL As String = ""
	Friend WithEvents lblAttentionNeeded As New Label With {.Location = New Point(10, 11), .AutoSize = True, .Text = "Attention needed:"}
	Friend WithEvents txtSuggestion As New TextBox With {.Location = New Point(14, 34), .Size = New Size(467, 90), .Multiline = True, .ReadOnly = True}
	Friend WithEvents lblKB As New LinkLabel With {.Location = New Point(14, 130), .Size = New Size(467, 34)}
	Friend WithEvents cmdOpenKB As New Button With {.Location = New Point(13, 170), .Size = New Size(168, 27), .Text = "Open the KB article"}
	Friend WithEvents cmdExit As New Button With {.Location = New Point(402, 170), .Size = New Size(79, 27), .Text = "Close"}
	Friend WithEvents lblBuild As New Label With {.Location = New Point(14, 210), .AutoSize = True}
	Friend WithEvents lblApplication As New Label With {.Location = New Point(14, 230), .AutoSize = True}

	Public Sub New()
		Text = "Refer to KB article"
		ClientSize = New Size(500, 259)
		FormBorderStyle = FormBorderStyle.FixedDialog
		StartPosition = FormStartPosition.CenterScreen
		Controls.AddRange(New Control() {lblAttentionNeeded, txtSuggestion, lblKB, cmdOpenKB, cmdExit, lblBuild, lblApplication})
		CancelButton = cmdExit
	End Sub

	''' <summary>Shows the article's address as a link.</summary>
	Public Sub HTMLFromString(ByVal strBody As String)
		On Error Resume Next
		lblKB.Text = "Refer to this KB article for a possible fix: " & strBody
		lblKB.LinkArea = New LinkArea(lblKB.Text.Length - strBody.Length, strBody.Length)
		Err.Clear()
	End Sub

	Private Sub cmdOpenKB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpenKB.Click
		If KB_URL <> "" Then ExecuteShell(KB_URL)
	End Sub

	Private Sub lblKB_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblKB.LinkClicked
		If KB_URL <> "" Then ExecuteShell(KB_URL)
	End Sub

	Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
		Me.Close()
	End Sub
End Class
End Namespace
