' Starts one FileProcessor watcher for each configured automation whose source folder exists, and
' registers it in dicAutoFoldersList under that folder. subMain reads the global settings and
' creates the hidden popup form first. If the trial count is zero, the license is personal or no
' automations are listed, it calls subShutdown instead. subShutdown and SubPauseAutomation both
' call Cease on every watcher and empty the dictionary, but only subShutdown also closes the forms
' and kills processes named SERVICE_APP.
Option Strict Off
Option Explicit On

Imports System.Reflection

Module mMain

    ''' <summary>
    ''' Trial days left; subMain starts watchers only when this is nonzero.
    ''' </summary>
    Private intRemainingdays As Integer
    ''' <summary>
    ''' Last watcher built in subMain's loop; once it is cleared, the running watchers stay
    ''' reachable through dicAutoFoldersList.
    ''' </summary>
    Private fp As FileProcessor

    ''' <summary>
    ''' Any error, including Add on a source folder that is already registered, jumps to ErrHandler,
    ''' so later automations are not started and DisposeIcon is skipped. Under a professional
    ''' license the loop exits when i reaches 6, so six entries are tried, counting those whose
    ''' folder is missing.
    ''' </summary>
    Public Sub subMain()

10:     On Error GoTo ErrHandler

20:     Dim blnShutDownAutomationProcess As Boolean = False


30:     Dim i As Integer = 0

40:     objGlobalSettings.ReadSettings()

50:     fPopupMessage = New frmPopupMessage
60:     fPopupMessage.Visible = False

70:     If IsEnterpriseLicense = False Then
            ' call license routine
80:         intRemainingdays = fncGetTrialDaysRemaining()
90:     End If

100:    If intRemainingdays <> 0 Then
110:        If IsPersonalLicense = False Then
120:            If objGlobalSettings.objAutomationList.dicList.Count > 0 Then
130:                For Each objAutomation As cAutomation In objGlobalSettings.objAutomationList.dicList.Values
140:                    If i > 5 And IsProfessionalLicense() Then Exit For

150:                    If My.Computer.FileSystem.DirectoryExists(objAutomation.SourceFolder) Then
160:                        fp = New FileProcessor(objAutomation.SourceFolder, objAutomation.Extensions)
170:                        fp.Watch()
180:                        dicAutoFoldersList.Add(objAutomation.SourceFolder, fp)
190:                    End If
200:                    i = i + 1
210:                Next
220:            Else
230:                blnShutDownAutomationProcess = True
240:            End If
250:        Else
260:            blnShutDownAutomationProcess = True
270:        End If
280:    Else
290:        blnShutDownAutomationProcess = True
300:    End If

310:    frmSilent.DisposeIcon()
320:    fp = Nothing

330:    If blnShutDownAutomationProcess = True Then
340:        subShutdown()
350:    End If

360:    Exit Sub

ErrHandler:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Automation.subMain")

    End Sub

    ''' <summary>
    ''' On Error Resume Next lets every step run even if an earlier one fails, so the forms still
    ''' close and processes are still killed when a Cease call throws. Setting fpr to Nothing clears
    ''' only the loop variable.
    ''' </summary>
    Public Sub subShutdown()

10:     On Error Resume Next

20:     If dicAutoFoldersList IsNot Nothing Then
30:         If dicAutoFoldersList.Count > 0 Then
40:             For Each fpr In dicAutoFoldersList.Values
50:                 fpr.Cease()
60:                 fpr = Nothing
70:             Next
80:             dicAutoFoldersList.Clear()
90:         End If

100:        dicAutoFoldersList = Nothing
110:    End If

120:    If frmSilent IsNot Nothing Then
130:        frmSilent.DisposeIcon()
140:        frmSilent.Close()
150:        frmSilent = Nothing
160:    End If

170:    If fPopupMessage IsNot Nothing Then
180:        fPopupMessage.Close()
190:        fPopupMessage = Nothing
200:    End If

210:    objGlobalSettings = Nothing

220:    KillServiceProcess(SERVICE_APP)

230:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Keeps the dictionary instance and the forms, unlike subShutdown, so a later subMain can add
    ''' watchers again.
    ''' </summary>
    Public Sub SubPauseAutomation()

10:     On Error Resume Next

20:     If dicAutoFoldersList IsNot Nothing Then
30:         If dicAutoFoldersList.Count > 0 Then
40:             For Each fpr In dicAutoFoldersList.Values
50:                 fpr.Cease()
60:                 fpr = Nothing
70:             Next
80:             dicAutoFoldersList.Clear()
90:         End If

110:    End If

180:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Kills each process whose name matches AppName and waits for it to exit before moving to the
    ''' next; with no match the array is empty and nothing happens.
    ''' </summary>
    Public Sub KillServiceProcess(AppName As String)

10:     On Error Resume Next

        Dim arrServiceProcesses As Process()

20:     arrServiceProcesses = Process.GetProcessesByName(AppName)

30:     For i = 0 To arrServiceProcesses.Count - 1
40:         arrServiceProcesses(i).Kill()
50:         arrServiceProcesses(i).WaitForExit()
60:     Next

        Err.Clear()

70:     Exit Sub

ErrHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Automation.KillServiceProcess")

    End Sub

    ''' <summary>
    ''' Starts PeldeNor.FileToPDFProcess.exe from this assembly's folder with args. A failed start is
    ''' swallowed, and the built path is returned either way.
    ''' </summary>
    Public Function startAppp(args As String) As String
        Dim lineErr As Integer = 10
        Dim FileToPDFProcess As String = "PeldeNor.FileToPDFProcess.exe"
        Dim startPath As String = ""
        lineErr = 30
        startPath = ""
        lineErr = 40

        Dim exeDirectory As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetAssembly(My.Application.GetType).Location)
        ' Joined with the platform's separator, so the started program finds its libraries beside it.
        startPath = IO.Path.Combine(exeDirectory, FileToPDFProcess)
        lineErr = 120
        Dim startInfo As New ProcessStartInfo(startPath)
        lineErr = 130
        lineErr = 140
        Try

            lineErr = 150
            startInfo.Arguments = args
            lineErr = 160
            startInfo.WorkingDirectory = IO.Path.GetDirectoryName(startPath)
            lineErr = 170
            Dim proc As Process = Process.Start(startInfo)
            lineErr = 180
        Catch ex As Exception
            lineErr = 190

        End Try

        lineErr = 200
        Return startPath
    End Function

    ''' <summary>
    ''' With an app folder of 'C:\App\', the trailing slash is trimmed and the path becomes
    ''' 'C:\App\PDFConverterManual.pdf'; a missing file is silently ignored.
    ''' </summary>
    Public Sub OpenHelpPDFFile()

10:     On Error GoTo ErrHandler

20:     Dim strHelpFile As String = String.Concat(fncClearEndSlash(GetAppFolderPath), "\", "PDFConverterManual.pdf")

30:     If My.Computer.FileSystem.FileExists(strHelpFile) Then
40:         ExecuteShell(strHelpFile)
50:     End If

60:     Exit Sub

ErrHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Automation.cmdHelpTopics.Click")

    End Sub

    ''' <summary>
    ''' Removes at most one trailing '/' or '\': 'C:\Dir\\' gives 'C:\Dir\'. An empty string comes
    ''' back unchanged because its last character is empty.
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String

10:     On Error Resume Next

        Dim strTemp As String = ""

20:     If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
30:         strTemp = Left(strPath, Len(strPath) - 1)
40:     Else
50:         strTemp = strPath
60:     End If

        Return strTemp

70:     Err.Clear()

    End Function

End Module
