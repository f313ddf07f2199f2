' Collects diagnostic context and shows it to the user. The handlers turn VB Err state, an
' SqlException or any Exception into a multi-line report with the app version, Outlook version and
' bitness, the failing routine and label number, and OS details. The report appears in a modal
' form held in a module-level field. A friendly variant shows a suggestion next to the technical
' text. subOpenEmail turns a report into a mail to a fixed error address, created through the
' Outlook object model in add-in mode or through objRdoSession otherwise.
Imports System.Runtime.Remoting
Imports Microsoft.Office.Interop

Public Module modErrorHandling
    ''' <summary>
    ''' Shared report form. Each handler replaces it with a new instance before showing it and sets
    ''' it to Nothing afterwards, so a closed form is never shown again.
    ''' </summary>
    Dim fErrorReport As New frmErrorReport
    Public strErrorMessage As String

    Public Function IsWindowsOS6AndAbove() As Boolean
10:
        On Error GoTo PROC_ERR
20:
        Dim IsWinOS6PlusForVistaBased As Boolean = False
30:
40:
        ' The major part of OSVersion is converted to Integer on assignment, despite the str
        ' prefix. For example, "6.1.7601.65536" gives 6 and returns True, while "5.1.2600.0" gives
        ' 5 and returns False.
        Dim strOSVer As Integer = Split(My.Computer.Info.OSVersion, ".")(0)
50:
        If strOSVer > 5 Then
60:
            IsWinOS6PlusForVistaBased = True
70:
        End If
        IsWindowsOS6AndAbove = IsWinOS6PlusForVistaBased
80:
        Exit Function
PROC_ERR:
90:
        subGlobalErrorHandler(Err, Erl, "FileHandling.IsWindowsOS6AndAbove")
    End Function

    Public Function fileVersion() As String
        Return String.Format("Version {0}", My.Application.Info.Version.ToString())
    End Function

    Public Function fileVersionLong() As Long
        Return Replace(String.Format("{0}", My.Application.Info.Version.ToString()), ".", "")
    End Function

    Public Function fncAppVersion() As String
        Return String.Format("{0}", My.Application.Info.Version.ToString())
    End Function

    ''' <summary>
    ''' Turns the result of IsOutlook64Bit into the "x64" or "x86" text used in report headers.
    ''' </summary>
    Private Function GetOutlookBitness() As String
        Dim BitVar As String = ""

        If IsOutlook64Bit() Then
            BitVar = "x64"
        Else
            BitVar = "x86"
        End If

        Return BitVar
    End Function

    ''' <summary>
    ''' Callers jump here from their PROC_ERR label, passing Err and Erl. The summary and exception
    ''' details are read from the current Err object, so this must run before the caller clears or
    ''' replaces the error. Erl is the last numeric line label reached in the caller, e.g. 160.
    ''' </summary>
    Sub subGlobalErrorHandler(ErrObject As ErrObject, intErrorLine As Integer, strSubRoutine As String, Optional AdditionalInfo As String = "")
10:
        Dim strErrReport As String
20:
        Dim ExceptionInfo As String = ""
30:
        Dim ExceptionStack As String = ""
40:
        Dim ServerExceptionStack As String = ""
50:
        Dim ex As Exception = Nothing
60:
        ExceptionInfo = "Exception Description: " & Err.Description & vbCrLf
70:
        ExceptionInfo = ExceptionInfo & "Exception Number: " & Err.Number & vbCrLf
80:
        ' Reading the .NET exception and its properties runs under Resume Next. A failure leaves
        ' that section partly filled rather than stopping the report.
        On Error Resume Next
90:
        ex = Err.GetException
100:
        If ex IsNot Nothing Then
110:
            With ex
120:
                ExceptionStack = "Message :" & .Message & vbCrLf
130:
                ExceptionStack = ExceptionStack & "HRESULT :" & .HResult & vbCrLf
140:
                ExceptionStack = ExceptionStack & "Source :" & .Source & vbCrLf
150:
                ExceptionStack = ExceptionStack & "StackTrace :" & .StackTrace & vbCrLf
160:
                ExceptionStack = ExceptionStack & "ToString :" & .ToString & vbCrLf
170:
            End With
            Dim sException As ServerException = Nothing
180:
            ' TryCast yields Nothing unless the exception is a remoting ServerException. In that
            ' case the server section stays empty.
            sException = TryCast(Err.GetException, ServerException)
190:
            If sException IsNot Nothing Then
200:
                With sException
210:
220:
                    ServerExceptionStack = ServerExceptionStack & "Server To String :" & .ToString & vbCrLf
230:
                End With
            End If
240:
            sException = Nothing
250:
        End If
260:
        ex = Nothing
270:
        ' The report is assembled in a fixed order: add-in version, Outlook version with bitness,
        ' line, function, source, the Err summary, exception details, server details, OS, Outlook
        ' version again and the caller's additional text.
        strErrReport = "Team Knowledgebase Add-in: " & fncAppVersion() & vbCrLf
280:
        strErrReport = strErrReport & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbCrLf
290:
        strErrReport = strErrReport & "At Line: " & intErrorLine & vbCrLf
300:
        strErrReport = strErrReport & "In Function: " & strSubRoutine & vbCrLf
310:
        strErrReport = strErrReport & "Source: " & Err.Source & vbCrLf
320:
        strErrReport = strErrReport & ExceptionInfo
330:
        strErrReport = strErrReport & ExceptionStack
340:
        strErrReport = strErrReport & ServerExceptionStack
350:
        strErrReport = strErrReport & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
360:
        strErrReport = strErrReport & "Outlook Version: " & intOutlookVersion & vbCrLf
370:
        strErrReport = strErrReport & "Additional Info: " & AdditionalInfo & vbCrLf
380:
        ' A new form is created for each report, so no text from an earlier error remains.
        ' ShowDialog blocks until the user closes it.
        fErrorReport = New frmErrorReport
390:
        With fErrorReport
400:
            .lblBuild.Text = "Build " & fncAppVersion()
410:
            .lblTitle.Text = "Team Knowledgebase Add-in"
420:
            .txtReport.Text = strErrReport
430:
            .ShowDialog()
440:
        End With
450:
        On Error Resume Next
460:
        fErrorReport = Nothing
PROC_EXIT:
470:
        Err.Clear()
480:
        Exit Sub
PROC_ERR:
490:
        Err.Clear()
500:
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Creates a mail to a fixed error address with the report as its body. With blnSendNow False
    ''' the saved mail is displayed for the user to review; with True it is sent directly. The
    ''' add-in branch uses oua.CreateItem; otherwise objRdoSession is started on demand.
    ''' </summary>
    Public Sub subOpenEmail(strToSend As String, Optional blnSendNow As Boolean = False)
10:
        On Error GoTo PROC_ERR
20:
        If blnAddinMode Then
30:
            Dim olailEmail As Outlook.MailItem = Nothing
40:
            olailEmail = oua.CreateItem(Outlook.OlItemType.olMailItem)
50:
            With olailEmail
60:
                .To = "error@support.example"
70:
                .Subject = "Exception: Team Knowledgebase Add-in " & fncAppVersion()
80:
                .Body = strToSend
90:
                .Save()
100:
                If blnSendNow = False Then
110:
                    .Display()
120:
                Else
130:
                    .Send()
140:
                End If
150:
            End With
            olailEmail = Nothing
160:
        Else
170:
            Dim objTempOutlookMessageRDO As Object = Nothing
180:
            If objRdoSession Is Nothing Then
190:
                Call StartRdoSession()
200:
            End If
210:
            ' If StartRdoSession could not create a session, no mail is made and the routine
            ' returns without a message.
            If Not objRdoSession Is Nothing Then
220:
                objTempOutlookMessageRDO = objRdoSession.GetDefaultFolder(4).Items.Add("IPM.Note")
230:
                objTempOutlookMessageRDO.Recipients.Add("error@support.example")
240:
                objTempOutlookMessageRDO.Subject = "Exception: Team Knowledgebase Add-in " & fncAppVersion()
250:
                objTempOutlookMessageRDO.Body = strToSend
260:
                objTempOutlookMessageRDO.Save()
270:
                If blnSendNow = False Then
280:
                    objTempOutlookMessageRDO.Display(False)
290:
                Else
300:
                    objTempOutlookMessageRDO.Send()
310:
                End If
320:
            End If
330:
            objTempOutlookMessageRDO = Nothing
340:
        End If
350:
        Exit Sub
PROC_ERR:
360:
        ' Any failure in either branch is shown in a message box with Erl, so a problem while
        ' mailing does not go back through subGlobalErrorHandler.
        MsgBox("Failed to send error email!" & vbCrLf & "Error Number:" & Err.Number & vbCrLf & "Line:" & Erl & vbCrLf & "Description=" & Err.Description, vbCritical + vbOKOnly, "Team Knowledgebase Add-in")
    End Sub

    ''' <summary>
    ''' Shows the friendly error form. strFriendlyError goes into the suggestion box, and the
    ''' Outlook version, number, description, line and routine go into the error box. Errors while
    ''' showing the form are cleared and the call returns.
    ''' </summary>
    Sub subGlobalFriendlyError(strFriendlyError As String, strErrorDescription As String, intErrorNumber As Long, intErrorLine As Integer, strSubRoutine As String)
10:
        Dim strErrReport As String
20:
        On Error GoTo PROC_ERR
30:
        strErrReport = "Outlook version: " & intOutlookVersion & vbCrLf
40:
        strErrReport = strErrReport & "Exception Number: " & intErrorNumber & vbCrLf
50:
        strErrReport = strErrReport & "Exception Description: " & strErrorDescription & vbCrLf
60:
        strErrReport = strErrReport & "Line: " & intErrorLine & vbCrLf
70:
        strErrReport = strErrReport & "Function: " & strSubRoutine
80:
160:
        Dim fFriendlyError As New frmFriendlyError
170:
        With fFriendlyError
            .Text = CONST_ATTENDTION_NEEDED
180:
            .lblApplication.Text = "Team Knowledgebase Add-in"
190:
            .lblBuild.Text = "Build " & fncAppVersion()
200:
            .txtError.Text = strErrReport
210:
            .txtSuggestion.Text = strFriendlyError
220:
            .ShowDialog()
230:
        End With
PROC_EXIT:
240:
        Exit Sub
PROC_ERR:
250:
        Err.Clear()
260:
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Formats every entry of the exception's Errors collection as a block of index, message, line
    ''' number, source, procedure and number. With an empty collection the loop does not run and
    ''' that section is blank. Unlike subGlobalErrorHandler, the report has no Err summary or Source
    ''' line.
    ''' </summary>
    Sub subGlobalErrorHandlerSQL(objSQLException As System.Data.SqlClient.SqlException, intErrorLine As Integer, strSubRoutine As String, Optional AdditionalInfo As String = "")
10:
        Dim strErrReport As String
20:
        Dim ExceptionInfo As String = ""
30:
        Dim i As Integer
        ' ***************************
40:
        Dim sb As New System.Text.StringBuilder
50:
        For i = 0 To objSQLException.Errors.Count - 1
60:
            ' For example, two server errors produce blocks headed "Index #0" and "Index #1", in
            ' the order the collection returns them.
            sb.Append("Index #" & i.ToString() & vbCrLf & _
                "Message: " & objSQLException.Errors(i).Message & vbCrLf & _
                "LineNumber: " & objSQLException.Errors(i).LineNumber & vbCrLf & _
                "Source: " & objSQLException.Errors(i).Source & vbCrLf & _
                "Procedure: " & objSQLException.Errors(i).Procedure & vbCrLf & _
                "Number: " & objSQLException.Errors(i).Number & vbCrLf)
70:
        Next i
80:
        ExceptionInfo = sb.ToString()
        ' ***************************
90:
100:
        strErrReport = "Team Knowledgebase Add-in: " & fncAppVersion() & vbCrLf
110:
        strErrReport = strErrReport & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbCrLf
120:
        strErrReport = strErrReport & "At Line: " & intErrorLine & vbCrLf
130:
        strErrReport = strErrReport & "In Function: " & strSubRoutine & vbCrLf
140:
        strErrReport = strErrReport & ExceptionInfo
150:
        strErrReport = strErrReport & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
160:
        strErrReport = strErrReport & "Outlook Version: " & intOutlookVersion & vbCrLf
170:
        strErrReport = strErrReport & "Additional Info: " & AdditionalInfo & vbCrLf
180:
        fErrorReport = New frmErrorReport
190:
        With fErrorReport
200:
            .lblBuild.Text = "Build " & fncAppVersion()
210:
            .lblTitle.Text = "Team Knowledgebase Add-in"
220:
            .txtReport.Text = strErrReport
230:
            .ShowDialog()
240:
        End With
250:
        On Error Resume Next
260:
        fErrorReport = Nothing
    End Sub

    ''' <summary>
    ''' Builds the same report and form as subGlobalErrorHandler, but from any Exception passed in,
    ''' whatever its actual type. The exception's Source appears twice, once in the header and once
    ''' in ExceptionInfo.
    ''' </summary>
    Sub subGlobalErrorHandlerGeneric(ObjectDisposedException As System.Exception, intErrorLine As Integer, strSubRoutine As String, Optional AdditionalInfo As String = "")
10:
        Dim strErrReport As String
20:
        Dim ExceptionInfo As String = ""
30:
        With ObjectDisposedException
40:
            ExceptionInfo = "Message :" & .Message & vbCrLf
60:
            ExceptionInfo = ExceptionInfo & "Source :" & .Source & vbCrLf
70:
            ExceptionInfo = ExceptionInfo & "StackTrace :" & .StackTrace & vbCrLf
80:
            ExceptionInfo = ExceptionInfo & "ToString :" & .ToString & vbCrLf
90:
        End With
100:
        strErrReport = "Team Knowledgebase Add-in: " & fncAppVersion() & vbCrLf
110:
        strErrReport = strErrReport & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbCrLf
120:
        strErrReport = strErrReport & "At Line: " & intErrorLine & vbCrLf
130:
        strErrReport = strErrReport & "In Function: " & strSubRoutine & vbCrLf
140:
        strErrReport = strErrReport & "Source: " & ObjectDisposedException.Source & vbCrLf
150:
        strErrReport = strErrReport & ExceptionInfo
160:
        strErrReport = strErrReport & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
170:
        strErrReport = strErrReport & "Outlook Version: " & intOutlookVersion & vbCrLf
180:
        strErrReport = strErrReport & "Additional Info: " & AdditionalInfo & vbCrLf
190:
        fErrorReport = New frmErrorReport
200:
        With fErrorReport
210:
            .lblBuild.Text = "Build " & fncAppVersion()
220:
            .lblTitle.Text = "Team Knowledgebase Add-in"
230:
            .txtReport.Text = strErrReport
240:
            .ShowDialog()
250:
        End With
260:
        On Error Resume Next
270:
        fErrorReport = Nothing
280:
    End Sub

End Module
