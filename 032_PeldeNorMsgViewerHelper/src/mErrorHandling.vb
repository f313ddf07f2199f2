' Builds a plain-text error report and shows it in a modal dialog, and can open a new mail message
' that carries a given text. subGlobalErrorHandler joins the version, line, routine, source,
' number, description and OS into one string, puts it in the shared report form and waits until
' the user closes it. subOpenEmail starts the RDO session only when none exists, then creates,
' fills, saves and displays a mail item.
Option Explicit On

Imports System.Runtime.InteropServices

Public Module mErrorHandling

    Public strErrorMessage As String
    ''' <summary>
    ''' A single form instance is created with the module and reused by every call, so each report
    ''' overwrites the previous text.
    ''' </summary>
    Private fErrorReport As New frmErrorReport

    ''' <summary>
    ''' Each field goes on its own vbCrLf-terminated line, and the text ends with a blank line. Any
    ''' error raised inside is cleared and skipped to the exit, so the caller never receives an
    ''' error from the handler itself.
    ''' </summary>
    Public Sub subGlobalErrorHandler(strErrorDescription As String, intErrorNumber As Long, intErrorLine As Integer, strSubRoutine As String)

        'Purpose:   Global Error Handler

        '10:

        '20:
        On Error GoTo PROC_ERR

        '30:
        'Clear all error stats
        Err.Clear()

        '40:
        Dim strBuildErrorMessage As String = "PeldeNor MSG Viewer: " & fncAppVersion() & vbCrLf

        '50:
        strBuildErrorMessage = strBuildErrorMessage & "At Line: " & CStr(intErrorLine) & vbCrLf

        '60:
        strBuildErrorMessage = strBuildErrorMessage & "In Function: " & strSubRoutine & vbCrLf

        '70:
        strBuildErrorMessage = strBuildErrorMessage & "Source: " & Err.Source & vbCrLf

        '80:
        strBuildErrorMessage = strBuildErrorMessage & "Exception Number: " & CStr(intErrorNumber) & vbCrLf

        '90:
        strBuildErrorMessage = strBuildErrorMessage & "Exception Description: " & strErrorDescription & vbCrLf

        '100:
        strBuildErrorMessage = strBuildErrorMessage & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf

        '110:
        strBuildErrorMessage = strBuildErrorMessage & "Module Version: " & fncAppVersion() & vbCrLf & vbCrLf

        '120:
        With fErrorReport
            '130:
            .lblBuild.Text = "Build " & fncAppVersion()
            '140:
            .lblTitle.Text = "PeldeNor MSG Viewer"
            '150:
            .txtReport.Text = strBuildErrorMessage
            '160:
            .ShowDialog()
            '170:
        End With

PROC_EXIT:

        '180:
        Exit Sub

PROC_ERR:

        '190:
        Err.Clear()

        '200:
        Resume PROC_EXIT

    End Sub
    ''' <summary>
    ''' If the session is still Nothing after the start attempt, no item is created and the sub
    ''' returns silently.
    ''' </summary>
    Public Sub subOpenEmail(ByVal strToSend As String)

        'Purpose:   sends pre-built email using details

        '10:
        On Error GoTo PROC_ERR

        '170:
        Dim objEmail As Object = Nothing

        '180:
        If objRdoSession Is Nothing Then

            '190:
            StartRdoSession()

            '200:
        End If

        '210:
        If Not objRdoSession Is Nothing Then

            '220:
            objEmail = objRdoSession.GetDefaultFolder(4).Items.Add("IPM.Note")

            '230:
            objEmail.Recipients.Add("error@support.example")

            '240:
            objEmail.Subject = "Exception: PeldeNor MSG Viewer " & fncAppVersion()

            '250:
            objEmail.Body = strToSend

            '260:
            objEmail.Save()
            ' The item is saved and then shown to the user; the code never sends it.
            objEmail.Display()

            '300:

            '320:
        End If

        '330:
        objEmail = Nothing

PROC_EXIT:

        '350:
        Exit Sub

' A failure at any step is reported in a critical message box. It is not raised again, so the
' caller continues.
PROC_ERR:

        '360:
        MsgBox("Failed to send error email!" & vbCrLf & _
               "Error Number:" & Err.Number & vbCrLf & _
               "Line:" & Erl() & vbCrLf & _
               "Description=" & Err.Description, MsgBoxStyle.Critical, "PeldeNor MSG Viewer")

    End Sub
End Module
