' Provides the library's shared error reporting plus small version and environment helpers.
' Routines across the library jump to subGlobalErrorHandler with Err, Erl() and their own name. It
' collects the error, any underlying .NET exception, SharePoint server details, version, Outlook
' and OS information into one text, then shows it in a modal report form. subOpenEmail sends or
' shows such a report as an email. The blnAddinMode flag decides whether Outlook's object model or
' an RDO session is used.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Public Module modErrorHandling

    ''' <summary>
    ''' Recreated on every subGlobalErrorHandler call, so each report opens a fresh form.
    ''' </summary>
    Private fErrorReport As New frmErrorReport 'the form that lets the end-user report errors
    Public strErrorMessage As String
    Public blnAddinMode As Boolean = False

    ''' <summary>
    ''' Takes the major number from the OS version string: "6.1.7601" gives 6, which is above 5, so
    ''' True. "5.1.2600" gives False. A parse failure reports the error and returns False.
    ''' </summary>
    Public Function IsWindowsOS6AndAbove() As Boolean
        On Error GoTo L0

Dim blnOS6 As Boolean = False
Dim OsVersion As Integer

        OsVersion = Split(My.Computer.Info.OSVersion, ".")(0)
        If OsVersion > 5 Then blnOS6 = True

        IsWindowsOS6AndAbove = blnOS6

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "FileHandling.IsWindowsOS6AndAbove")
    End Function

    Public Function fileVersion() As String
        fileVersion = String.Format("{0}", My.Application.Info.Version.ToString)

    End Function

    Public Function fileVersionLong() As Long
        fileVersionLong = Replace(String.Format("{0}", My.Application.Info.Version.ToString), ".", "")

    End Function

    Public Function fncAppVersion() As String
        fncAppVersion = String.Format("{0}", My.Application.Info.Version.ToString)

    End Function

    Private Function GetOutlookBitness() As String
        Dim strBitness As String = ""
        If IsOutlook64Bit() Then
            strBitness = "x64"
        Else
            strBitness = "x86"
        End If
        GetOutlookBitness = strBitness
    End Function

    ''' <summary>
    ''' Builds the error report text and shows it modally. intErrorLine is whatever Erl() returned,
    ''' and AdditionalInfo is appended verbatim. The routine ends by clearing the passed ErrObject,
    ''' so the caller's Err no longer holds the error after this returns.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal ErrObject As ErrObject, ByVal intErrorLine As Integer, ByVal strSubRoutine As String, Optional ByVal AdditionalInfo As String = "")
        Dim strError As String
        Dim strExceptionInfo As String = "", strSharePointException As String = "", strServerException As String = ""
        Dim exp As System.Exception = Nothing


        strExceptionInfo = "Exception Description: " + ErrObject.Description + vbCrLf
        strExceptionInfo = strExceptionInfo + "Exception Number: " + CStr(ErrObject.Number) + vbCrLf
        ' Everything from here on ignores errors, so a failure while collecting details or showing
        ' the form cannot re-enter the handler.
        On Error Resume Next
        exp = ErrObject.GetException()
        If Not exp Is Nothing Then
            With exp
                strSharePointException = "Message :" + .Message + vbCrLf
                strSharePointException = strSharePointException + "HRESULT :" + CStr(.HResult) + vbCrLf
                strSharePointException = strSharePointException + "Source :" + .Source + vbCrLf
                strSharePointException = strSharePointException + "StackTrace :" + .StackTrace + vbCrLf
                strSharePointException = strSharePointException + "ToString :" + .ToString() + vbCrLf
            End With

            ' ServerException details are added only when the underlying exception is a SharePoint
            ' client ServerException. Otherwise strServerException stays "".
            Dim serverExp As Microsoft.SharePoint.Client.ServerException = Nothing
            serverExp = TryCast(ErrObject.GetException(), Microsoft.SharePoint.Client.ServerException)
            If Not serverExp Is Nothing Then
                With serverExp
                    strServerException = "Server Error Code :" + CStr(.ServerErrorCode) + vbCrLf
                    strServerException = strServerException + "Server To String :" + .ToString() + vbCrLf

                End With

            End If
            serverExp = Nothing

        End If
        exp = Nothing

        strError = "Personal TimeSheet Common Library: " & fncAppVersion() & vbCrLf
        strError = strError & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbCrLf
        strError = strError & "At Line: " & intErrorLine & vbCrLf
        strError = strError & "In Function: " & strSubRoutine & vbCrLf
        strError = strError & "Source: " & ErrObject.Source & vbCrLf

        strError += strExceptionInfo
        strError += strSharePointException
        strError += strServerException
        strError = strError & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
        strError = strError & "Outlook Version: " & intOutlookVersion & vbCrLf
        strError = strError & "Additional Info: " & AdditionalInfo & vbCrLf

        fErrorReport = New frmErrorReport

        With fErrorReport
            .lblBuild.Text = "Build " & fncAppVersion()
            .lblTitle.Text = "Personal TimeSheet Common Library"
            .txtReport.Text = strError
            .ShowDialog()
        End With

        On Error Resume Next
        fErrorReport = Nothing

' Clearing the ErrObject lets callers that use Resume L0 continue without a pending error.
L0:
        ErrObject.Clear()
        Exit Sub

        ErrObject.Clear()
        Resume L0
    End Sub

    ''' <summary>
    ''' Creates an error email holding strToSend, shows it by default or sends it when blnSendNow is
    ''' True. The item is saved before it is displayed or sent.
    ''' </summary>
    Public Sub subOpenEmail(ByVal strToSend As String, Optional ByVal blnSendNow As Boolean = False)
        Dim mailEmail As Outlook.MailItem
        Dim objRdoMsg As Object = Nothing
        On Error GoTo L0


        ' In add-in mode the running Outlook application object creates the mail. Otherwise an RDO
        ' session is started on demand and the message is added to the Outbox folder.
        If blnAddinMode Then

            mailEmail = Nothing
            mailEmail = oua.CreateItem(Outlook.OlItemType.olMailItem)
            With mailEmail
                .To = "error@support.example"
                .Subject = "Exception: Personal TimeSheet Common Library " & fncAppVersion()
                .Body = strToSend
                .Save()
                If Not blnSendNow Then
                    .Display()
                Else
                    .Send()
                End If
            End With
            mailEmail = Nothing
        Else
            If objRdoSession Is Nothing Then StartRdoSession(False)
            If Not objRdoSession Is Nothing Then
                objRdoMsg = objRdoSession.GetDefaultFolder(OlDefaultFolders.olFolderOutbox).Items.Add("IPM.Note")
                objRdoMsg.Recipients.Add("error@support.example")
                objRdoMsg.Subject = "Exception: Personal TimeSheet Common Library " & fncAppVersion()
                objRdoMsg.Body = strToSend
                objRdoMsg.Save()
                If Not blnSendNow Then
                    objRdoMsg.Display(False, )
                Else
                    objRdoMsg.send()
                End If
            End If
            objRdoMsg = Nothing
        End If

        Exit Sub
' Failures here are shown in a message box instead of subGlobalErrorHandler, so an error while
' reporting does not start another report.
L0:
        MsgBox("Failed to send error email!" & vbCrLf & "Error Number:" & Err.Number & vbCrLf & "Line:" & Erl() & vbCrLf & "Description=" & Err.Description, vbCritical, "Personal TimeSheet Common Library")
    End Sub

End Module
