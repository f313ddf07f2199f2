''' <summary>
''' Reports runtime errors to the user and optionally starts an error email through Outlook
''' automation. subGlobalErrorHandler builds a text report from the description, number, line and
''' routine name its caller passes in, adds OS details, and shows it modally in a single shared
''' report form. subOpenEmail turns a given text into a new Outlook mail item that is saved and
''' displayed. It calls subGetOutlook, which fills the module-level oua object that later calls
''' reuse. Each routine traps its own errors, so a failure while reporting an error never reaches
''' the caller.
''' </summary>
Public Module mErrorHandling
    ''' <summary>
    ''' Set by subGetOutlook to describe the step in progress before it tries to reach Outlook.
    ''' </summary>
    Public strErrorMessage As String
    ''' <summary>
    ''' Created once with the module, so every report reuses the same form and overwrites its labels
    ''' and text.
    ''' </summary>
    Private fErrorReport As New frmErrorReport
    ''' <summary>
    ''' Late-bound Outlook Application; stays Nothing until subGetOutlook succeeds, after which that
    ''' instance is reused.
    ''' </summary>
    Private oua As Object

    ''' <summary>
    ''' The report names the application version twice, in the header and in the closing Module
    ''' Version line.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)

10:
20:     On Error GoTo L1

30:     Err.Clear()


        Dim strError As String
40:     strError = "Exchange Mailbox to MSG Converter: " + fncAppVersion() + vbCrLf
50:     strError &= "At Line: " & intErrorLine & vbCrLf
60:     strError &= "In Function: " & strSubRoutine & vbCrLf
70:     strError &= "Source: " & Err.Source & vbCrLf
80:     strError &= "Exception Number: " & intErrorNumber & vbCrLf
90:     strError &= "Exception Description: " & strErrorDescription & vbCrLf
100:    strError &= "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
110:    strError &= "Module Version: " & fncAppVersion() & vbCrLf & vbCrLf

120:    With fErrorReport
130:        .lblBuild.Text = "Build " & fncAppVersion()
140:        .lblTitle.Text = "Exchange Mailbox to MSG Converter"
150:        .txtReport.Text = strError
160:        .ShowDialog()
170:    End With

L0:
180:    Exit Sub
' Any error while building or showing the report is cleared and execution resumes at L0, so the
' handler returns quietly rather than failing inside error handling.
L1:
190:    Err.Clear()
200:    Resume L0

    End Sub

    ''' <summary>
    ''' Does nothing if Outlook cannot be obtained; CreateItem(0) makes a mail item, and failures in
    ''' Save or Display are ignored.
    ''' </summary>
    Public Sub subOpenEmail(ByVal strToSend As String)

        'Create a message object and fill it with the error information
10:
20:     On Error Resume Next

30:     subGetOutlook()

        Dim mItem As Object

40:     If oua IsNot Nothing Then

50:         mItem = oua.CreateItem(0)

60:         With mItem
70:             .To = "error@vendor.example"
80:             .Subject = "Exception: Exchange Mailbox to MSG Converter " & fncAppVersion()
90:             .Body = strToSend
100:            On Error Resume Next
110:            .Save()
120:            .Display()
130:            Err.Clear()
140:        End With

150:        mItem = Nothing

160:    End If

170:    mItem = Nothing

180:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Tries a running instance first, then version-specific ProgIDs from newest to oldest, then
    ''' the generic ProgID, and last the interop constructor; under Resume Next a failed call leaves
    ''' oua Nothing, so each test falls through to the next attempt. If no explorer is active, one
    ''' is opened on default folder 6 when none exist, and the first is activated.
    ''' </summary>
    Public Sub subGetOutlook()

10:     On Error Resume Next

20:     strErrorMessage = "Attempting to start MS Outlook 2000 or later"

        'Make sure there isn't another instance of the program running first
30:     If oua Is Nothing Then

            'Use an instance of Outlook that is already running
40:         oua = GetObject(, "Outlook.Application")

            'Attempt to create a new instance of Outlook
50:         If oua Is Nothing Then
60:             oua = CreateObject("Outlook.Application.16")

70:             If oua Is Nothing Then
80:                 oua = CreateObject("Outlook.Application.15")

90:                 If oua Is Nothing Then
100:                    oua = CreateObject("Outlook.Application.14")

110:                    If oua Is Nothing Then
120:                        oua = CreateObject("Outlook.Application.12")

130:                        If oua Is Nothing Then
140:                            oua = CreateObject("Outlook.Application.11")

150:                            If oua Is Nothing Then
160:                                oua = CreateObject("Outlook.Application.10")

170:                                If oua Is Nothing Then
180:                                    oua = CreateObject("Outlook.Application.9")

190:                                    If oua Is Nothing Then
200:                                        oua = CreateObject("Outlook.Application")
230:                                    End If

240:                                End If

250:                            End If

260:                        End If

270:                    End If
280:                End If

290:            End If
300:        End If
310:    End If

320:    If oua Is Nothing Then
330:        On Error Resume Next
340:        oua = New Microsoft.Office.Interop.Outlook.Application()
350:    End If

360:    If oua IsNot Nothing Then

370:        If oua.ActiveExplorer Is Nothing Then
380:            If oua.Explorers.Count = 0 Then
390:                oua.Explorers.Add(oua.GetNamespace("MAPI").GetDefaultFolder(6))
400:            End If
410:            oua.Explorers.Item(1).Activate()
420:        End If

430:        Err.Clear()

440:    End If

    End Sub

End Module
