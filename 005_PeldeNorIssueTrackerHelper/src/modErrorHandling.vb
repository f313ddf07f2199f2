' Collects the state of the current error into a text report and shows it in a new modal
' frmErrorReport for each call. subGlobalErrorHandler adds the Err description, number and source,
' the details of any .NET exception behind Err, and, for a SharePoint client ServerException, its
' server error code. It also records the application version, the Outlook version and bitness, and
' the OS. subOpenEmail sends a given text to a fixed recipient, either through the Outlook object
' model when running as an add-in or through an RDO session otherwise. The small version helpers
' all format My.Application.Info.Version.
Imports Microsoft.SharePoint.Client
Imports Microsoft.Office.Interop

Public Module modErrorHandling

    Public strErrorMessage As String
    ''' <summary>
    ''' Replaced by a new form each time a report is shown and set to Nothing once the dialog
    ''' closes, so each error gets its own form.
    ''' </summary>
    Private fErrorReport As New frmErrorReport

    ''' <summary>
    ''' Reads only the first character of the OS version string as a number, e.g. "6.1.7601" gives
    ''' 6, which is greater than 5, so the result is True, while "5.1.2600" gives False.
    ''' </summary>
    Function IsWindowsOS6AndAbove() As Boolean
        '******************************************************************************
        'Module     : modErrorHandling
        'Procedure  : IsWindowsOS6AndAbove
        'Description: Returns True if windows OS is Vista/Win7

10:     On Error GoTo ErrorHandler

20:     Dim blnReturnValue As Boolean = False

30:     Dim strVer As Integer
40:     strVer = CInt(Left(My.Computer.Info.OSVersion, 1))

50:     If strVer > 5 Then
60:         blnReturnValue = True
70:     End If
        ' Assigning to the function name sets the result; if an error jumps past this line, the
        ' function returns its default of False.
        IsWindowsOS6AndAbove = blnReturnValue

80:     Exit Function

' After reporting, control falls through to End Function with the result still unset, so callers
' get False.
ErrorHandler:
90:     subGlobalErrorHandler(Err, Erl(), "FileHandling.IsWindowsOS6AndAbove")

    End Function


    Function fileVersion() As String

        Return String.Format("Version {0}", My.Application.Info.Version.ToString)

    End Function

    Function fileVersionLong() As Int64

        Return Replace(String.Format("{0}", My.Application.Info.Version.ToString), ".", "")

    End Function

    Public Function fncAppVersion() As String

        ' The bare version string, used in the report title, the build label and the email
        ' subject.
        fncAppVersion = String.Format("{0}", My.Application.Info.Version.ToString)

    End Function

    Private Function GetOutlookBitness() As String
        Dim strBitDepth As String = ""
        ' The result depends only on IsOutlook64Bit; any answer other than True reports "x86".
        If IsOutlook64Bit() Then strBitDepth = "x64" Else strBitDepth = "x86"
        Return strBitDepth
    End Function

    ''' <summary>
    ''' Shows the details of the current error in the error report form
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal ErrObject As ErrObject, intErrorLine As Integer, strSubRoutine As String, Optional ByVal AdditionalInfo As String = "")
20:     Dim strTemp As String = ""
30:     Dim strSPDetails As String = ""
40:     Dim strSPServerDetails As String = ""
50:     Dim ex As Exception = Nothing

60:     strTemp = "Exception Description: " & Err().Description & vbNewLine
70:     strTemp = strTemp & "Exception Number: " & Err().Number & vbNewLine


80:     On Error Resume Next

        '#####################################################################
        'Sharepoint Exception Handling
90:     ex = Err.GetException()
100:    If ex IsNot Nothing Then

110:        Dim exClient As Exception = ex
120:        strSPDetails = "Message :" & exClient.Message & vbNewLine
130:        strSPDetails = strSPDetails & "HRESULT :" & exClient.HResult & vbNewLine
140:        strSPDetails = strSPDetails & "Source :" & exClient.Source & vbNewLine
150:        strSPDetails = strSPDetails & "StackTrace :" & exClient.StackTrace & vbNewLine
160:        strSPDetails = strSPDetails & "ToString :" & exClient.ToString() & vbNewLine
170:        exClient = Nothing

            ' TryCast yields Nothing for any exception that is not a SharePoint ServerException,
            ' and in that case the server details section stays empty.
            Dim exServerCast As ServerException = Nothing
180:        exServerCast = TryCast(Err.GetException(), ServerException)
190:        If exServerCast IsNot Nothing Then
200:            Dim exServer As ServerException = exServerCast
210:            strSPServerDetails = "Server Error Code :" & exServer.ServerErrorCode & vbNewLine
220:            strSPServerDetails = strSPServerDetails & "Server To String :" & exServer.ToString() & vbNewLine
230:            exServer = Nothing
            End If
240:        exServerCast = Nothing
250:    End If

260:    ex = Nothing

        '#####################################################################

270:    Dim strMessage As String = "PeldeNor Issue Tracker Helper: " & fncAppVersion() & vbNewLine
280:    strMessage &= "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbNewLine
290:    strMessage &= "At Line: " & intErrorLine & vbNewLine
300:    strMessage &= "In Function: " & strSubRoutine & vbNewLine
310:    strMessage &= "Source: " & Err().Source & vbNewLine
320:    strMessage &= strTemp
330:    strMessage &= strSPDetails
340:    strMessage &= strSPServerDetails
350:    strMessage &= "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbNewLine
360:    strMessage &= "Outlook Version: " & intOutlookVersion & vbNewLine
370:    strMessage &= "Additional Info: " & AdditionalInfo & vbNewLine

380:    fErrorReport = New frmErrorReport() ' create a new report form everytime.  This is to fix the multiple error form issue
390:    With fErrorReport
400:        .lblBuild.Text = "Build " & fncAppVersion()
410:        .lblTitle.Text = "PeldeNor Issue Tracker Helper"
420:        .txtReport.Text = strMessage
430:        .ShowDialog()
440:    End With

450:    On Error Resume Next
460:    fErrorReport = Nothing

' Clearing Err here means that after the report, callers see an error number of 0.
ExitHere:
470:    Err.Clear()
480:    Exit Sub

ErrorHandler:
490:    Err.Clear()
500:    Resume ExitHere

    End Sub

    ''' <summary>
    ''' Saves the item before it is displayed or sent, because its properties cannot be used before
    ''' it is saved. In add-in mode the item is created through oua; otherwise an RDO session is
    ''' started if needed. If that session still cannot be obtained, nothing is created and no
    ''' message is shown.
    ''' </summary>
    Public Sub subOpenEmail(strToSend As String, Optional blnSendNow As Boolean = False)

        'http://msdn.microsoft.com/en-us/library/office/ee814735(v=office.14).aspx
        'Display form [Display method (Outlook)]
10:     On Error GoTo ErrorHandler
20:     If blnAddinMode Then

30:         Dim objMailItem As Outlook.MailItem = Nothing
40:         objMailItem = oua.CreateItem(Outlook.OlItemType.olMailItem)
50:         With objMailItem
60:             .To = "error@peldenor.example"
70:             .Subject = "Exception: PeldeNor Issue Tracker Helper " & fncAppVersion()
80:             .Body = strToSend
90:             .Save() ' have to save first as cant use object properties unless saved
100:            If Not blnSendNow Then
110:                .Display()
120:            Else
130:                .Send()
140:            End If
150:        End With
            ' Drops the reference once the item has been displayed or sent.
            objMailItem = Nothing

160:    Else


170:        Dim objNewForm As Object = Nothing

180:        If objRdoSession Is Nothing Then
190:            StartRdoSession()
200:        End If

210:        If Not (objRdoSession Is Nothing) Then
                'Use the GetDefaultFolder method to return a Folder object.
220:            objNewForm = objRdoSession.GetDefaultFolder(4).Items.Add("IPM.Note") ' olFolderOutbox

                'Add recipients (optional).
230:            objNewForm.Recipients.Add("error@peldenor.example")

                'Add subject (optional).
240:            objNewForm.Subject = "Exception: PeldeNor Issue Tracker Helper " & fncAppVersion()

                'Set body (optional).
250:            objNewForm.Body = strToSend

260:            objNewForm.Save()

                'Display form.
270:            If Not blnSendNow Then
280:                objNewForm.Display(False, )
290:            Else
300:                objNewForm.send()
310:            End If
320:        End If
330:        objNewForm = Nothing
340:    End If

        'http://www.slipstick.com/developer/display-the-new-message-form/

350:    Exit Sub

' Shows its own message box rather than calling subGlobalErrorHandler, so a failure while sending
' a report does not open another report form.
ErrorHandler:
360:    MsgBox("Failed to send error email!" & vbCrLf & "Error Number:" & Err.Number & vbCrLf & "Line:" & Erl() & vbCrLf & "Description=" & Err.Description, MsgBoxStyle.Critical, "PeldeNor Issue Tracker Helper")
    End Sub

End Module
