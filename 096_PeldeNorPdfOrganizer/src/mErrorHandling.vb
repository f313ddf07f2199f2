''' <summary>
''' Shows error details to the user in a modal report dialog, and can open an Outlook mail item that
''' carries a report. The detailed overload builds the report text from the error number, line,
''' routine name, error source and operating system. The short overload shows text the caller
''' already built. Both overloads fill and show the same module-level form, and each clears its own
''' failures and exits, so reporting an error never raises a new one.
''' </summary>
Public Module mErrorHandling
    ''' <summary>
    ''' One form instance is created with the module and reused for every report, so its labels and
    ''' text are overwritten on each call.
    ''' </summary>
    Private fErrorReport As New frmErrorReport
    Public strErrorMessage As String

    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)

20:     On Error GoTo HandleError

30:     With Err
            .Clear()
        End With

        Dim strError As String

40:     strError = "PeldeNor PDF Organizer: " & fncAppVersion() & vbCrLf
50:     strError = strError & "At Line: " & intErrorLine & vbCrLf
60:     strError = strError & "In Function: " & strSubRoutine & vbCrLf
70:     strError = strError & "Source: " & Err.Source & vbCrLf
80:     strError = strError & "Exception Number: " & intErrorNumber & vbCrLf
90:     strError = strError & "Exception Description: " & strErrorDescription & vbCrLf
100:    strError = strError & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
110:    strError = strError & "Module Version: " & fncAppVersion() & vbCrLf & vbCrLf

120:    With fErrorReport
130:        .lblBuild.Text = "Build " & fncAppVersion()
140:        .lblTitle.Text = "PeldeNor PDF Organizer"
150:        .txtReport.Text = strError
160:        .ShowDialog()
        End With

ExitHere:
180:    Exit Sub


HandleError:
190:    With Err
            .Clear()
        End With

200:    Resume ExitHere

    End Sub

    ''' <summary>
    ''' The caller supplies the whole report, and each "[APP_VERSION]" placeholder is replaced with
    ''' fncAppVersion before display.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal strToSend As String)

10:     On Error GoTo HandleError

        Dim strError As String
20:     strError = strToSend
30:     strError = Replace(strError, "[APP_VERSION]", fncAppVersion())

40:     With fErrorReport
50:         .lblBuild.Text = "Build " & fncAppVersion()
60:         .lblTitle.Text = "PeldeNor PDF Organizer"
70:         .txtReport.Text = strError
80:         .ShowDialog()
        End With

ExitHere:
100:    Exit Sub

HandleError:
110:    With Err
            .Clear()
        End With

120:    Resume ExitHere

    End Sub

    ''' <summary>
    ''' Relies on subGetOutlook to set the shared oua reference; if it stays Nothing, no mail item
    ''' is created and no message appears.
    ''' </summary>
    Public Sub subOpenEmail(ByVal strToSend As String)

20:     On Error Resume Next
30:     subGetOutlook(6)

        Dim oEmail As Object
40:     If Not oua Is Nothing Then
50:         oEmail = oua.CreateItem(olMailItem)
60:         With oEmail
70:             .To = "error@support.example"
80:             .Subject = "Exception: PeldeNor PDF Organizer " & fncAppVersion()
90:             .Body = strToSend
100:            On Error Resume Next
110:            .Save()
120:            .Display()
130:            Err.Clear()
            End With
            oEmail = Nothing

150:        If Err.Number Then
160:            MsgBox("Failed to send error email using Outlook", vbCritical, "PeldeNor PDF Organizer")
            End If

        End If

190:    oEmail = Nothing

    End Sub

End Module
