' Manages a companion automation executable: registers it to start with the Windows user session
' and launches it, or unregisters it and asks it to stop. Stopping goes through subSendMessage,
' which writes one line to a local named pipe. Both startup routines look for the executable in
' the same two places: this assembly's folder, then one folder up.
Imports System
Imports System.Reflection
Imports System.IO
Imports System.Security.Permissions
Imports System.IO.Pipes
Imports PeldeNor.FileToPDFHelper

Public Module mInterProcess
    Public Sub subSendMessage(ByVal strMessage As String)
        Dim intErl As Integer = 10
        Dim strPipeServerName As String
        strPipeServerName = ""

        intErl = 30
        ' The server must listen under exactly this name, or every send times out and is dropped.
        strPipeServerName = "PeldeNor.FPW"

        intErl = 70
        ' "." means the local machine, and the client is write-only, so it can send but never
        ' receive a reply.
        Using objPipeClient As New NamedPipeClientStream(".", strPipeServerName, PipeDirection.Out, PipeOptions.Asynchronous)
            intErl = 80
            Try
                intErl = 90
                ' Waits up to 2000 ms for a listening server. On failure the Catch leaves without
                ' sending, so the caller gets no error and the message is lost.
                objPipeClient.Connect(2000)
                intErl = 100
            Catch exp As Exception
                intErl = 110
                Exit Sub
            End Try
            intErl = 130
            Using objStreamWriter As New StreamWriter(objPipeClient)
                'note: when you send through the pipe you have to mark the end of the line
                intErl = 140
                ' The "|" goes before the line terminator, so "SHUTDOWN" arrives as "SHUTDOWN|"
                ' plus a newline. Leaving the Using block disposes the writer, which flushes it.
                objStreamWriter.WriteLine(strMessage & "|")
                intErl = 150
            End Using
            intErl = 160
        End Using
        intErl = 170
    End Sub
    ''' <summary>
    ''' If the executable exists in either place, this writes its full path under the current user's
    ''' Run key, so Windows starts it at that user's logon, and then launches it now. An existing
    ''' value with the same name is overwritten.
    ''' </summary>
    Public Sub SetPDFAutomationAtWindowsStartup()
'@/
        Const THIS_PROC As String = "SetPDFAutomationAtWindowsStartup"
'@<
10:     On Error GoTo ErrorHandler

20:     Dim strRegValue As String = ""
30:     Dim strTempPath As String = mPDFMerger.fncClearEndSlash(Path.GetDirectoryName([Assembly].GetAssembly(My.Application.GetType).Location))
40:     strRegValue = strTempPath & "\PeldeNor.FileToPDFAutomation.exe"
50:     If Not My.Computer.FileSystem.FileExists(strRegValue) Then
60:         strRegValue = mPDFMerger.fncClearEndSlash(mWordAutomation.GetParentFolderFromChildFolderPath(strTempPath)) & "\PeldeNor.FileToPDFAutomation.exe"
70:     End If
80:     If My.Computer.FileSystem.FileExists(strRegValue) Then
90:         My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True).SetValue("PeldeNorPDFAutomationService", strRegValue)
100:        Call mFileHandling.ExecuteShell(strRegValue)
110:    End If
'@/
120:    Exit Sub
' Errors go to the global handler with the Erl label of the failing line. This includes OpenSubKey
' returning Nothing or a failed launch.
ErrorHandler:
130:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
'@<
    End Sub
    ''' <summary>
    ''' Acts only when the executable is found. Under Resume Next, a missing Run value or a failed
    ''' "SHUTDOWN" send does not reach ErrorHandler, and Err.Clear discards it.
    ''' </summary>
    Public Sub RemovePDFAutomationFromWindowsStartup()
'@/
        Const THIS_PROC As String = "RemovePDFAutomationFromWindowsStartup"
'@<
10:     On Error GoTo ErrorHandler

20:     Dim strRegValue As String = ""
30:     Dim strTempPath As String = mPDFMerger.fncClearEndSlash(Path.GetDirectoryName([Assembly].GetAssembly(My.Application.GetType).Location))
40:     strRegValue = strTempPath & "\PeldeNor.FileToPDFAutomation.exe"
50:     If Not My.Computer.FileSystem.FileExists(strRegValue) Then
60:         strRegValue = mPDFMerger.fncClearEndSlash(mWordAutomation.GetParentFolderFromChildFolderPath(strTempPath)) & "\PeldeNor.FileToPDFAutomation.exe"
70:     End If
80:     If My.Computer.FileSystem.FileExists(strRegValue) Then
90:         On Error Resume Next
100:        My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True).DeleteValue("PeldeNorPDFAutomationService")
110:        Call subSendMessage("SHUTDOWN")
120:        Err.Clear()
130:    End If
'@/
140:    Exit Sub
ErrorHandler:
150:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
'@<
    End Sub
End Module
