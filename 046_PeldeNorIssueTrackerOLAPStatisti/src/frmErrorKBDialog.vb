' Displays a knowledge-base link for an error in two ways. HTMLFromString wraps the given address
' in a small HTML page and loads it into the wwwKB browser control. The Open button instead
' launches the public KB_URL field, so callers must set KB_URL and call HTMLFromString separately.
' Failures while building or loading the page are swallowed, so the dialog still opens.
Imports VB = Microsoft.VisualBasic

Public Class frmErrorKBDialog

    Public KB_URL As String

    Private Sub frmErrorKBDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = False

    End Sub

    ''' <summary>
    ''' The same strBody text becomes both the link target and its visible text. target="_blank"
    ''' makes a click open outside the embedded page.
    ''' </summary>
    Private Function ShowHTML(ByVal strBody As String)

10:     Dim strHTML As String

20:     On Error Resume Next

30:     strHTML = "<html>"
40:     strHTML = strHTML & "<head>"
50:     strHTML = strHTML & "<title>Refer to KB article for more reference</title>"
60:     strHTML = strHTML & "</head>"
70:     strHTML = strHTML & "<body>"
80:     strHTML = strHTML & "<font face=""Arial"" size=""2""><b>Refer to this KB article for a possible fix:</b><br>"
90:     strHTML = strHTML & "<i><a target=""_blank"" href=""" & strBody & """>" & strBody & "</a><i></font>"
100:    strHTML = strHTML & "</body>"
110:    strHTML = strHTML & "</html>"

120:    ShowHTML = strHTML

        'Clear error object in case any error occured
130:    Err.Clear()

    End Function

    Public Sub HTMLFromString(ByVal strBody As String)

        Dim strHTML As String

10:     On Error GoTo Err_Handler

20:
30:
40:     strHTML = ShowHTML(strBody)

50:     On Error Resume Next
        ' Loading errors are ignored and cleared, leaving the browser control blank rather than
        ' interrupting the caller.
        wwwKB.DocumentText = strHTML

        'Clear error object in case any error occured
        Err.Clear()

60:     Exit Sub

' Reached only from errors before Resume Next. It reports the numbered line from Erl to
' subGlobalErrorHandler.
Err_Handler:
70:     subGlobalErrorHandler(Err, Erl(), "fSelectKB.PreviewHTML", "")

    End Sub

    ''' <summary>
    ''' Process.Start passes the address to the shell's default handler, and any launch failure is
    ''' silently cleared.
    ''' </summary>
    Private Sub openKBArticleInBrowser(ByVal strKBURL As String)

1:      On Error Resume Next

2:      Process.Start(strKBURL)

        'Clear error object in case any error occured
3:      Err.Clear()

    End Sub

    Private Sub cmdOpenKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenKB.Click

        openKBArticleInBrowser(KB_URL)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

End Class
