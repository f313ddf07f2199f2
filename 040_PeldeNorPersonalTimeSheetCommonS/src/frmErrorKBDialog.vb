''' <summary>
''' Builds a small HTML page that offers a given link as a knowledge-base reference. HTMLFromString
''' is the public entry point and calls ShowHTML, which assembles the markup step by step through
''' string concatenation. Any error that reaches HTMLFromString is passed to the shared global error
''' handler.
''' </summary>
Public Class frmErrorKBDialog
    Public KB_URL As String
    Private Sub frmErrorKBDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' strBody is inserted as-is into both the href attribute and the visible link text, so it must
    ''' already be a well-formed URL.
    ''' </summary>
    Private Function ShowHTML(ByVal strBody As String)
10:
20:
        ' With Resume Next, a failing step is skipped and the partly built string is still
        ' returned, and Err.Clear leaves no error for the caller to see.
        On Error Resume Next
30:
        Dim strHTML As String
        strHTML = "<html>"
40:
        strHTML = strHTML & "<head>"
50:
        strHTML = strHTML & "<title>Refer to KB article for more reference</title>"
60:
        strHTML = strHTML & "</head>"
70:
        strHTML = strHTML & "<body>"
80:
        strHTML = strHTML & "<font face=""Arial"" size=""2""><b>Refer to this KB article for a possible fix:</b><br>"
90:
        strHTML = strHTML & "<i><a target=""_blank"" href=""" & strBody & """>" & strBody & "</a><i></font>"
100:
        strHTML = strHTML & "</body>"
110:
        strHTML = strHTML & "</html>"
120:
        ShowHTML = strHTML
130:
        Err.Clear()
    End Function
    Public Sub HTMLFromString(ByVal strBody As String)
10:
        On Error GoTo LocalError
20:
30:
        'Show the HTML
40:
        ShowHTML(strBody)
50:
        On Error Resume Next
60:
        Exit Sub
LocalError:
70:
        ' Erl returns the numeric label of the failing line, so the labels 10 to 70 tell the
        ' handler where the error occurred.
        subGlobalErrorHandler(Err, Erl, "fSelectKB.PreviewHTML", "")
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

    End Sub
End Class
