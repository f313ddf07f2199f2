''' <summary>
''' Runs the application's small control window, which sits in the bottom-right corner of the screen
''' and drives the background automation. On load it fills in the product details, sets the shared
''' PipeServer fields and then starts PipeServer.createPipeServer on its own thread. It then assigns
''' button icons, starts automation through mMain.subMain and sets the Start and Pause buttons to
''' match. The buttons either hand control to mMain (startAppp with a code string, pause, shutdown,
''' help) or open an article in the browser through OpenKbArticle and ExecuteShell. Most handlers
''' pass errors, with their line label from Erl, to mErrorHandling.subGlobalErrorHandler.
''' </summary>
Public Class frmSilentClient

    Public Sub New()
        InitializeComponent()
        ' Places the form flush against the bottom-right of the working area by subtracting its
        ' size from the area's size. For example, a 1920x1040 working area and a 400x300 form give
        ' (1520, 740).
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub

    Private Sub frmSilentClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo ErrorHandler
20:     Dim strText As String = ""
30:     strText = String.Format("Version {0}", My.Application.Info.Version.ToString())
40:     strText &= vbCrLf & My.Application.Info.ProductName
50:     strText &= vbCrLf & My.Application.Info.Copyright
60:     lblInfo.Text = strText

70:     PipeServer.pipeName = "PeldeNor.FPW"
80:     PipeServer.owner = Me

90:     Dim pipeServerThread As New System.Threading.ThreadStart(AddressOf PipeServer.createPipeServer)
100:    Dim tid As New System.Threading.Thread(pipeServerThread)
110:    tid.SetApartmentState(System.Threading.ApartmentState.STA)
120:    tid.IsBackground = True
130:    tid.Start()
140:    cmsIcon.ImageList = il16
150:    cmdStartAutomation.ImageKey = "start"
160:    cmdPauseAutomation.ImageKey = "pause"
170:    cmdShutdownAutomation.ImageKey = "stop"
180:    cmdExplorerMode.ImageKey = "explorermode"
190:    cmdOutputSettings.ImageKey = "outputsettings"
200:    cmdHelpManual.ImageKey = "help"
210:    cmdHowTo.ImageKey = "hint"
220:    cmdHowTo1.ImageKey = "hint"
230:    cmdHowTo2.ImageKey = "hint"
240:    cmdHowTo3.ImageKey = "hint"
250:    cmdHowTo4.ImageKey = "hint"
260:    cmdHowTo5.ImageKey = "hint"
270:    cmdHowTo6.ImageKey = "hint"
280:    cmdHowTo7.ImageKey = "hint"
290:    cmdHowTo8.ImageKey = "hint"
300:    cmdHowTo9.ImageKey = "hint"
310:    cmdHowTo10.ImageKey = "hint"
320:    cmdHowTo11.ImageKey = "hint"
330:    cmdHowTo12.ImageKey = "hint"
340:    cmdHowTo13.ImageKey = "hint"
350:    cmdHowTo14.ImageIndex = 6

360:    Call mMain.subMain()

370:    cmdLicense.Visible = Not mLicense.IsEnterpriseLicense
380:    cmdStartAutomation.Enabled = False
390:    Exit Sub
' Erl reports the numeric label of the failing line, for example 100 for the thread creation, so
' the global handler can point to the step that failed.
ErrorHandler:
400:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSilentClient.frmSilentClient_Load")
    End Sub
    ''' <summary>
    ''' Maps an article number to a fixed web address and opens it with ExecuteShell. An id outside
    ''' 1 to 14 matches no case, so strURL keeps its initial value. Any failure to open the address
    ''' is cleared inside ExecuteShell, not reported here.
    ''' </summary>
    Public Sub OpenKbArticle(ByVal intID As Integer)
10:     On Error GoTo ErrorHandler
20:     Dim strURL As String = ""
30:     Select Case intID
            Case 1
40:             strURL = "https://www.peldenor.com/kb/how-to-save-file-to-pdf-document/"
50:
            Case 2
60:             strURL = "https://www.peldenor.com/kb/how-to-convert-multiple-files-to-pdf/"
70:
            Case 3
80:             strURL = "https://www.peldenor.com/kb/how-to-combine-multiple-files-into-one-pdf-document/"
90:
            Case 4
100:            strURL = "https://www.peldenor.com/kb/how-to-combine-pdf-files-into-one-document/"
110:
            Case 5
120:            strURL = "https://www.peldenor.com/kb/how-to-convert-zip-to-pdf-files/"
130:
            Case 6
140:            strURL = "https://www.peldenor.com/kb/how-to-convert-tiff-to-pdf/"
150:
            Case 7
160:            strURL = "https://www.peldenor.com/kb/how-to-convert-eml-to-pdf-or-msg-to-pdf/"
170:
            Case 8
180:            strURL = "https://www.peldenor.com/kb/how-to-convert-folder-to-pdf-documents/"
190:
            Case 9
200:            strURL = "https://www.peldenor.com/kb/how-to-add-or-append-files-to-an-existing-pdf-document/"
210:
            Case 10
220:            strURL = "https://www.peldenor.com/kb/how-to-create-a-pdf-portfolio-from-an-email-or-files/"
230:
            Case 11
240:            strURL = "https://www.peldenor.com/kb/how-to-add-my-company-logo-as-watermark-in-my-pdf-documents/"
250:
            Case 12
260:            strURL = "https://www.peldenor.com/kb/how-to-add-my-name-or-brand-as-watermark-in-my-pdf-documents-2/"
270:
            Case 13
280:            strURL = "https://www.peldenor.com/kb/how-to-create-a-pdf-document-that-requires-a-password-to-open-2/"
290:
            Case 14
300:            strURL = "https://www.peldenor.com/kb/how-to-apply-security-restrictions-to-my-pdf-documents/"
310:
        End Select
320:    Call ExecuteShell(strURL)
330:    Exit Sub
' The routine name passed here differs from this class name, so error reports from this method
' carry that other label.
ErrorHandler:
340:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "AddinModule.OpenKbArticle")
    End Sub

    Private Sub timerSplash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerStartup.Tick
        ' The timer is disabled before hiding, so the hide happens once after the startup interval
        ' and the timer does not fire again.
        Me.timerStartup.Enabled = False
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Disposes objNI only when it is set, then repaints the form. The field itself is not reset to
    ''' Nothing here.
    ''' </summary>
    Public Sub DisposeIcon()

        ' Any error in disposal or refresh is skipped, and Err.Clear resets the error state so
        ' nothing reaches the caller.
        On Error Resume Next

10:     If Not objNI Is Nothing Then
20:         objNI.Dispose()
            Me.Refresh()
30:
        End If

        Err.Clear()

    End Sub

    Private Sub LinkLabelWwwpeldenorcom_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelWwwpeldenorcom.LinkClicked
        Call ExecuteShell("http://www.peldenor.com")
    End Sub
    ''' <summary>
    ''' Hands a file path or URL to the operating system shell through Process.Start. Errors are
    ''' suppressed and cleared, so callers cannot tell whether anything opened.
    ''' </summary>
    Public Sub ExecuteShell(ByVal strFileorURL As String)
10:     On Error Resume Next
20:     Process.Start(strFileorURL)
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' objNI is disposed before mMain.subShutdown runs. There is no Nothing check here, unlike
    ''' DisposeIcon. If disposal raises an error, control jumps to the handler and subShutdown is
    ''' not reached.
    ''' </summary>
    Private Sub cmdShutdown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdShutdownAutomation.Click
10:     On Error GoTo ErrorHandler

20:     objNI.Dispose()

30:     Call mMain.subShutdown()

40:     Exit Sub

ErrorHandler:
50:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSilentClient.cmdShutdown_Click")
    End Sub

    ''' <summary>
    ''' Restarts automation through subMain, then swaps the buttons so only Pause can be clicked.
    ''' The buttons change only if subMain returns without error.
    ''' </summary>
    Private Sub cmdStartAutomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStartAutomation.Click
10:     On Error GoTo ErrorHandler

20:     Call mMain.subMain()
30:     cmdStartAutomation.Enabled = False
40:     cmdPauseAutomation.Enabled = True
50:     Exit Sub
ErrorHandler:
60:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSilentClient.cmdStartAutomation_Click")
    End Sub

    ''' <summary>
    ''' The mirror of the Start handler: after pausing, only Start stays enabled, so the two buttons
    ''' alternate with each click.
    ''' </summary>
    Private Sub cmdPauseAutomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPauseAutomation.Click
10:     On Error GoTo ErrorHandler
20:     Call mMain.SubPauseAutomation()
30:     cmdPauseAutomation.Enabled = False
40:     cmdStartAutomation.Enabled = True
50:     Exit Sub
ErrorHandler:
60:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSilentClient.cmdPauseAutomation_Click")
    End Sub

    ''' <summary>
    ''' Passes code "0" to mMain.startAppp. What each code opens is decided in mMain, and the Output
    ''' Settings, License and About handlers differ only in the code they pass.
    ''' </summary>
    Private Sub cmdExplorerMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExplorerMode.Click
        On Error GoTo ErrorHandler

        Call mMain.startAppp("0")

50:     Exit Sub
ErrorHandler:
60:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSilentClient.cmdExplorerMode_Click")
    End Sub

    ''' <summary>
    ''' Same pattern as cmdExplorerMode_Click, but with code "5".
    ''' </summary>
    Private Sub cmdOutputSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOutputSettings.Click
        On Error GoTo ErrorHandler

        Call mMain.startAppp("5")

50:     Exit Sub
ErrorHandler:
60:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSilentClient.cmdOutputSettings_Click")
    End Sub

    ''' <summary>
    ''' Same pattern, with code "7". The License button is hidden at load for enterprise licenses.
    ''' </summary>
    Private Sub cmdLicense_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLicense.Click
        On Error GoTo ErrorHandler

        Call mMain.startAppp("7")

50:     Exit Sub
ErrorHandler:
60:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSilentClient.cmdLicense_Click")
    End Sub

    ''' <summary>
    ''' Same pattern, with code "8".
    ''' </summary>
    Private Sub cmdAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAbout.Click
        On Error GoTo ErrorHandler

        Call mMain.startAppp("8")

50:     Exit Sub
ErrorHandler:
60:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSilentClient.cmdAbout_Click")
    End Sub

    ''' <summary>
    ''' Has no local error handler, so an exception from OpenHelpPDFFile is not routed through the
    ''' global handler.
    ''' </summary>
    Private Sub cmdHelpManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelpManual.Click
        Call mMain.OpenHelpPDFFile()
    End Sub

    ''' <summary>
    ''' Each numbered how-to button passes its own number to OpenKbArticle, so button N opens
    ''' article case N. Adding a button means adding a matching case there.
    ''' </summary>
    Private Sub cmdHowTo1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo1.Click
        OpenKbArticle(1)
    End Sub

    Private Sub cmdHowTo2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo2.Click
        OpenKbArticle(2)
    End Sub

    Private Sub cmdHowTo3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo3.Click
        OpenKbArticle(3)
    End Sub

    Private Sub cmdHowTo4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo4.Click
        OpenKbArticle(4)
    End Sub

    Private Sub cmdHowTo5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo5.Click
        OpenKbArticle(5)
    End Sub

    Private Sub cmdHowTo6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo6.Click
        OpenKbArticle(6)
    End Sub

    Private Sub cmdHowTo7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo7.Click
        OpenKbArticle(7)
    End Sub

    Private Sub cmdHowTo8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo8.Click
        OpenKbArticle(8)
    End Sub

    Private Sub cmdHowTo9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo9.Click
        OpenKbArticle(9)
    End Sub

    Private Sub cmdHowTo10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo10.Click
        OpenKbArticle(10)
    End Sub

    Private Sub cmdHowTo11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo11.Click
        OpenKbArticle(11)
    End Sub

    Private Sub cmdHowTo12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo12.Click
        OpenKbArticle(12)
    End Sub

    Private Sub cmdHowTo13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo13.Click
        OpenKbArticle(13)
    End Sub

    Private Sub cmdHowTo14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHowTo14.Click
        OpenKbArticle(14)
    End Sub

End Class
