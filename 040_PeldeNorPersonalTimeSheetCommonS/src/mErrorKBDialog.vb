' Turns a captured VB error into a readable report and shows it in a modal dialog beside a
' knowledge-base page, whose address the caller passes in, typically one of the two constants
' here. Any failure while building or showing the dialog is swallowed, so the caller always
' carries on.
Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

Public Module mErrorKBDialog
    Public Const KB_328 As String = "https://kb.helpdesk-docs.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-2/"
    Public Const KB_439 As String = "https://kb.helpdesk-docs.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/"

    Public Sub ShowErrorPeldeNorKBSite(ByVal strKBURL As String, ByVal err As ErrObject, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
20:     On Error GoTo ErrHandler
        Dim lngErrNumber As Integer
        Dim strErrDescription As String
        ' Number and description are copied first so the report shows the error as it stood on
        ' entry, before any later call runs.
        strErrDescription = err.Description
        lngErrNumber = err.Number
        Dim strErrString As String
30:     strErrString = "App version: " & fncAppVersion() & vbNewLine
40:     strErrString = strErrString & "Exception Number: " & lngErrNumber & vbNewLine
50:     strErrString = strErrString & "Exception Description: " & strErrDescription & vbNewLine
60:     strErrString = strErrString & "Line: " & intErrorLine & vbNewLine
70:     strErrString = strErrString & "Function: " & strSubRoutine
150:    Dim frmErrorKBDialogDialog As New frmErrorKBDialog
160:    With frmErrorKBDialogDialog
170:        .lblApplication.Text = "Helpdesk OLAP Statistics"
180:        .lblBuild.Text = "Build " & fncAppVersion()
190:        .txtSuggestion.Text = strErrString
200:        .HTMLFromString((strKBURL))
210:        .ShowDialog()
        End With
Exit_Handler:
230:    Exit Sub
' Errors raised here are cleared rather than reported, so a failing dialog does not set off a
' second error prompt.
ErrHandler:
240:    err.Clear()
250:    Resume Exit_Handler
    End Sub

End Module
