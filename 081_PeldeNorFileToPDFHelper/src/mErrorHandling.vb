''' <summary>
''' Assembles an error report and shows it modally in one shared report form. The detailed overload
''' formats the version, failing line, routine, error number and description, and OS into a text
''' block. The ErrObject overload forwards its description and number to it, and the text overload
''' shows caller-built text after filling in the version. subOpenEmail instead puts a report into a
''' new mail item and opens it for the user. The handlers trap their own failures, so reporting an
''' error never raises a new one to the caller.
''' </summary>
Public Module mErrorHandling
    Public strErrorMessage As String
    ''' <summary>
    ''' Created once and reused for every report, so each ShowDialog blocks until the user closes
    ''' that same form.
    ''' </summary>
    Private fErrorReport As New frmErrorReport

    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
10:     Dim strReport As String
20:     On Error GoTo Global_Error
30:     Err.Clear()
40:     strReport = "PDF Converter for Windows: " & fncAppVersion() & vbCrLf
50:     strReport = strReport & "At Line: " & intErrorLine & vbCrLf
60:     strReport = strReport & "In Function: " & strSubRoutine & vbCrLf
70:     strReport = strReport & "Source: " & Err.Source & vbCrLf
80:     strReport = strReport & "Exception Number: " & intErrorNumber & vbCrLf
90:     strReport = strReport & "Exception Description: " & strErrorDescription & vbCrLf
100:    strReport = strReport & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
110:    strReport = strReport & "Module Version: " & fncAppVersion() & vbCrLf & vbCrLf
120:    With fErrorReport
130:        .lblBuild.Text = "Build " & fncAppVersion()
140:        .lblTitle.Text = "PDF Converter for Windows"
150:        .txtReport.Text = strReport
160:        .ShowDialog()
170:    End With
Exit_Here:
180:    Exit Sub
Global_Error:
190:    Err.Clear()
200:    Resume Exit_Here
    End Sub

    ''' <summary>The form the shared mEncrypt module (linked from 035) reports with.</summary>
    Public Sub subGlobalErrorHandler(ByVal objErr As ErrObject, ByVal intErrorLine As Integer, ByVal strSubRoutine As String, ByVal strExtra As String)
        subGlobalErrorHandler(objErr.Description, objErr.Number, intErrorLine, strSubRoutine)
    End Sub

    ''' <summary>
    ''' Callers may put the [APP_VERSION] token anywhere in the text, and every occurrence is
    ''' replaced with the current build before display.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal strToSend As String)
10:     On Error GoTo Global_Error
20:     Dim strReport As String = strToSend
30:     strReport = Replace(strReport, "[APP_VERSION]", fncAppVersion())
40:     With fErrorReport
50:         .lblBuild.Text = "Build " & fncAppVersion()
60:         .lblTitle.Text = "PDF Converter for Windows"
70:         .txtReport.Text = strReport
80:         .ShowDialog()
90:     End With
Exit_Here:
100:    Exit Sub
Global_Error:
110:    Err.Clear()
120:    Resume Exit_Here
    End Sub

    ''' <summary>
    ''' CreateItem(0) requests a mail item, and Save before Display keeps a draft even if the user
    ''' closes the window without sending.
    ''' </summary>
    Public Sub subOpenEmail(ByVal strToSend As String)
10:     Dim objMail As Object
20:     On Error Resume Next
30:     mOutlookCode.subGetOutlook(6)
40:     If Not mOutlookCode.oua Is Nothing Then
50:         objMail = mOutlookCode.oua.CreateItem(0)
60:         With objMail
70:             .To = "error@softwarevendor.example"
80:             .Subject = "Exception: PDF Converter for Windows " & fncAppVersion()
90:             .Body = strToSend
100:            On Error Resume Next
110:            .Save()
120:            .Display()
130:            Err.Clear()
140:        End With
            objMail = Nothing
150:        If Err.Number <> 0 Then
160:            MsgBox("Failed to send error email using Outlook", MsgBoxStyle.Critical, "PDF Converter for Windows")
170:        End If
180:    End If
190:    objMail = Nothing
    End Sub

End Module
