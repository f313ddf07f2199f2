Imports System.Data.SqlClient
Imports System.Text


Public Module modErrorHandling
    Public strErrorMessage As String
    Public blnAddinMode As Boolean = False

    ''' <summary>
    ''' Holds the report dialog only while it is open; each handler creates a new form and sets this
    ''' back to Nothing after ShowDialog returns.
    ''' </summary>
    Public fErrorReport As frmErrorReport = Nothing


    Function fileVersion() As String

        '08/09/2005

        '*-----------------------------
        '*Return current ProductVersion
        '*-----------------------------


        fileVersion = String.Format("{0}", My.Application.Info.Version.ToString)

    End Function

    Function fileVersionLong() As Long

        '08/09/2005

        '*-----------------------------
        '*Return current ProductVersion
        '*-----------------------------


        fileVersionLong = Replace(String.Format("{0}", My.Application.Info.Version.ToString), ".", "")

    End Function

    Function fncAppVersion() As String

        '10/07/2005

        '*-----------------------------
        '*Return current ProductVersion
        '*-----------------------------


        fncAppVersion = String.Format("{0}", My.Application.Info.Version.ToString)

    End Function

    ''' <summary>
    ''' Builds a report from a VB ErrObject and shows it modally. intErrorLine is expected to be the
    ''' caller's Erl value.
    ''' </summary>
    Sub subGlobalErrorHandler(ErrObject As Microsoft.VisualBasic.ErrObject, intErrorLine As Integer, strSubRoutine As String, Optional AdditionalInfo As String = "")

10:
        Dim strReport As String
20:
        Dim strException As String = ""
30:
        Dim strServerException As String = ""
40:
        Dim ServerToString As String = ""
50:
        Dim exEx As Exception = Nothing
60:
        strException = "Exception Description: " & ErrObject.Description & vbNewLine

70:
        strException = strException & "Exception Number: " & ErrObject.Number & vbNewLine
80:
        ' From here every failing statement is skipped rather than raised, so the dialog is still
        ' shown even if reading the exception or building part of the report fails.
        On Error Resume Next
90:
        ' GetException may give Nothing; only then are the exception details left out and the
        ' report built from the ErrObject fields alone.
        exEx = ErrObject.GetException()

100:
        If exEx IsNot Nothing Then
110:
            If TypeOf (exEx) Is SqlException Then
120:
                Dim sqlEx As SqlException = exEx
130:
                Dim sException As SqlException = sqlEx
140:
                Dim sb As New StringBuilder()
150:
                ' Writes one block per entry in the Errors collection, indexed from 0; if the
                ' collection is empty, no server details are added.
                For i As Integer = 0 To sqlEx.Errors.Count - 1
160:
                    sb.Append("Index #" & i.ToString() & ControlChars.NewLine & "Message: " & sqlEx.Errors(i).Message & ControlChars.NewLine & "LineNumber: " & sqlEx.Errors(i).LineNumber & ControlChars.NewLine & "Source: " & sqlEx.Errors(i).Source & ControlChars.NewLine & "Procedure: " & sqlEx.Errors(i).Procedure & ControlChars.NewLine & "Number: " & sqlEx.Errors(i).Number & ControlChars.NewLine)
170:
                Next
180:
                strServerException = sb.ToString()
190:
                sException = Nothing
200:
            Else
210:
                Dim exGeneric As Exception = exEx
220:
                strServerException = "Message :" + exGeneric.Message + "" + ControlChars.NewLine
240:
                strServerException = strServerException & "Source :" + exGeneric.Source + "" + ControlChars.NewLine
250:
                strServerException = strServerException & "StackTrace :" + exGeneric.StackTrace + "" + ControlChars.NewLine
260:
                strServerException = strServerException & "ToString :" + exGeneric.ToString() + "" + ControlChars.NewLine
270:
                exGeneric = Nothing
                Dim sEx As System.Runtime.Remoting.ServerException = Nothing
280:
                ' Reached only for exceptions that are not SqlException, so ServerToString stays
                ' empty for database errors.
                sEx = TryCast(ErrObject.GetException(), System.Runtime.Remoting.ServerException)
290:
                If sEx IsNot Nothing Then
300:
                    Dim srveX As System.Runtime.Remoting.ServerException = sEx
320:
                    ServerToString = ServerToString & "Server To String :" + srveX.ToString() + "" + ControlChars.NewLine
330:
                    srveX = Nothing
                End If
340:
                sEx = Nothing
350:
            End If

360:
        End If
370:
        exEx = Nothing

380:
        strReport = "Team TimeSheet Common Library: " & fncAppVersion() & vbNewLine
390:
        strReport = strReport & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbNewLine
400:
        strReport = strReport & "At Line: " & intErrorLine & vbNewLine
410:
        strReport = strReport & "In Function: " & strSubRoutine & vbNewLine

420:
        strReport = strReport & "Source: " & ErrObject.Source & vbNewLine

430:
        strReport = strReport & strException
440:
        strReport = strReport & strServerException
450:
        strReport = strReport & ServerToString

460:
        strReport = strReport & "OS:" & My.Computer.Info.OSVersion.ToString & " (" & My.Computer.Info.OSPlatform & ")" & vbNewLine
470:
        strReport = strReport & "Outlook Version: " & intOutlookVersion & vbNewLine
480:
        strReport = strReport & "Additional Info: " & AdditionalInfo & vbNewLine

490:
        fErrorReport = New frmErrorReport
500:
        With fErrorReport
510:
            .lblBuild.Text = "Build " & fncAppVersion()
520:
            .lblTitle.Text = "Team TimeSheet Common Library"
530:
            .txtReport.Text = strReport
540:
            .ShowDialog()
550:
        End With

560:
        On Error Resume Next
570:
        fErrorReport = Nothing

L0:

580:
        ' Clears the caller's Err state so that it no longer holds this error once the report has
        ' been shown.
        ErrObject.Clear()
590:
        Exit Sub

600:
        ErrObject.Clear()
610:
        Resume L0
    End Sub
    ''' <summary>
    ''' Any result other than 64-bit is reported as x86.
    ''' </summary>
    Private Function GetOutlookBitness() As String
        Dim strOutlook As String = ""
        If IsOutlook64Bit() Then
            strOutlook = "x64"
        Else
            strOutlook = "x86"
        End If
        Return strOutlook
    End Function


    ''' <summary>
    ''' Creates an error email addressed to support and saves it, then shows it or sends it at once
    ''' when blnSendNow is True. In add-in mode it goes through the Outlook object model, otherwise
    ''' through a Redemption session.
    ''' </summary>
    Sub subOpenEmail(strToSend As String, Optional blnSendNow As Boolean = False)

10:
        ' Every failure in either path ends in the message box below. Erl reports the numeric
        ' labels, so removing them would make it show 0.
        On Error GoTo L0
20:
        If blnAddinMode = True Then
30:
            Dim oMessage As Microsoft.Office.Interop.Outlook.MailItem = Nothing
40:
            oMessage = oua.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)

50:
            With oMessage
60:
                .To = "error@example.com"
70:
                .Subject = "Exception: Team TimeSheet Common Library " & fncAppVersion()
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
            oMessage = Nothing
160:
        Else
170:
            Dim objEmail As Object = Nothing

180:
            ' Starts a session only when none exists yet. If there is still no session afterwards,
            ' no email is made and no message is shown.
            If objRdoSession Is Nothing Then
190:
                StartRdoSession(False)
200:
            End If

210:
            If Not objRdoSession Is Nothing Then

220:
                objEmail = objRdoSession.GetDefaultFolder(4).Items.Add("IPM.Note")

230:
                objEmail.Recipients.Add("error@example.com")
240:
                objEmail.Subject = "Exception: Team TimeSheet Common Library " & fncAppVersion()
250:
                objEmail.Body = strToSend
260:
                objEmail.Save()
270:
                If blnSendNow = False Then
280:
                    objEmail.Display(False, )
290:
                Else
300:
                    objEmail.Send()
310:
                End If

320:
            End If

330:
            objEmail = Nothing
340:
        End If
350:
        Exit Sub
L0:

360:
        MsgBox("Failed to send error email!" & vbNewLine & "Error Number:" & Err.Number & vbNewLine & "Line:" & Erl() & vbNewLine & "Description=" & Err.Description, MsgBoxStyle.Critical, "Team TimeSheet Common Library")


    End Sub

    ''' <summary>
    ''' An empty string is returned unchanged, not as a pair of quotes; "abc" becomes 'abc'.
    ''' </summary>
    Function getValueInEnclosedSingleInvertedComma(strRaw As String) As String
        Dim strReturn As String = ""
        strReturn = strRaw
        If strReturn <> "" Then
            strReturn = "'" & strReturn & "'"
        End If
        getValueInEnclosedSingleInvertedComma = strReturn
    End Function

    ''' <summary>
    ''' Returns the page as a string and does not display it. strBody is placed unchanged as both
    ''' the link target and the link text.
    ''' </summary>
    Function ShowHTML(strBody As String)


10:
        Dim strHTML As String
20:
        On Error Resume Next

30:
        strHTML = "<html>"
40:
        strHTML = strHTML & "<head>"
50:
        strHTML = strHTML & "<title>Refer to KB article for more reference</title>"
60:
        strHTML = strHTML & "</head>"
70:
        strHTML = strHTML & "<body>"
80:
        strHTML = strHTML & "<font face=""Arial"" size=""2""><b>Refer to this KB article for a possible fix:</b><br>"
90:
        strHTML = strHTML & "<i><a target=""_blank"" href=""" & strBody & """>" & strBody & "</a><i></font>"
100:
        strHTML = strHTML & "</body>"
110:
        strHTML = strHTML & "</html>"

120:
        ShowHTML = strHTML
        Exit Function

130:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Same report layout as subGlobalErrorHandler, but it lists only the SqlError entries, with no
    ''' general exception text. objSQLException must not be Nothing, because no error trap is active
    ''' until after the dialog.
    ''' </summary>
    Sub subGlobalErrorHandlerSQL(objSQLException As SqlException, intErrorLine As Integer, strSubRoutine As String, Optional AdditionalInfo As String = "")

10:
        Dim strReport As String
20:
        Dim strServerException As String = ""


30:
        Dim sException As SqlException = objSQLException
40:
        Dim sb As New StringBuilder()
50:
        For i As Integer = 0 To objSQLException.Errors.Count - 1
60:
            sb.Append("Index #" & i.ToString() & ControlChars.NewLine & "Message: " & objSQLException.Errors(i).Message & ControlChars.NewLine & "LineNumber: " & objSQLException.Errors(i).LineNumber & ControlChars.NewLine & "Source: " & objSQLException.Errors(i).Source & ControlChars.NewLine & "Procedure: " & objSQLException.Errors(i).Procedure & ControlChars.NewLine & "Number: " & objSQLException.Errors(i).Number & ControlChars.NewLine)
70:
        Next
80:
        strServerException = sb.ToString()
90:
        sException = Nothing

100:
        strReport = "Team TimeSheet Common Library: " & fncAppVersion() & vbNewLine
110:
        strReport = strReport & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbNewLine
120:
        strReport = strReport & "At Line: " & intErrorLine & vbNewLine
130:
        strReport = strReport & "In Function: " & strSubRoutine & vbNewLine

140:
        strReport = strReport & strServerException

150:
        strReport = strReport & "OS:" & My.Computer.Info.OSVersion.ToString & " (" & My.Computer.Info.OSPlatform & ")" & vbNewLine
160:
        strReport = strReport & "Outlook Version: " & intOutlookVersion & vbNewLine
170:
        strReport = strReport & "Additional Info: " & AdditionalInfo & vbNewLine

180:
        fErrorReport = New frmErrorReport
190:
        With fErrorReport
200:
            .lblBuild.Text = "Build " & fncAppVersion()
210:
            .lblTitle.Text = "Team TimeSheet Common Library"
220:
            .txtReport.Text = strReport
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
    ''' Reports any Exception passed in. The exception must not be Nothing, since its Message is
    ''' read before any error trap is set.
    ''' </summary>
    Sub subGlobalErrorHandlerGeneric(ObjectDisposedException As Exception, intErrorLine As Integer, strSubRoutine As String, Optional AdditionalInfo As String = "")

10:
        Dim strReport As String
20:
        Dim strServerException As String = ""

30:
        Dim ex As Exception = ObjectDisposedException
40:
        strServerException = "Message :" + ex.Message + "" + ControlChars.NewLine

60:
        strServerException = strServerException & "Source :" + ex.Source + "" + ControlChars.NewLine
70:
        strServerException = strServerException & "StackTrace :" + ex.StackTrace + "" + ControlChars.NewLine
80:
        strServerException = strServerException & "ToString :" + ex.ToString() + "" + ControlChars.NewLine
90:
        ex = Nothing


100:
        strReport = "Team TimeSheet Common Library: " & fncAppVersion() & vbNewLine
110:
        strReport = strReport & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbNewLine
120:
        strReport = strReport & "At Line: " & intErrorLine & vbNewLine
130:
        strReport = strReport & "In Function: " & strSubRoutine & vbNewLine

140:
        strReport = strReport & "Source: " & ObjectDisposedException.Source & vbNewLine

150:
        strReport = strReport & strServerException

160:
        strReport = strReport & "OS:" & My.Computer.Info.OSVersion.ToString & " (" & My.Computer.Info.OSPlatform & ")" & vbNewLine
170:
        strReport = strReport & "Outlook Version: " & intOutlookVersion & vbNewLine
180:
        strReport = strReport & "Additional Info: " & AdditionalInfo & vbNewLine

190:
        fErrorReport = New frmErrorReport
200:
        With fErrorReport
210:
            .lblBuild.Text = "Build " & fncAppVersion()
220:
            .lblTitle.Text = "Team TimeSheet Common Library"
230:
            .txtReport.Text = strReport
240:
            .ShowDialog()
250:
        End With

260:
        On Error Resume Next
270:
        fErrorReport = Nothing


    End Sub

End Module
