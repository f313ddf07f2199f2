' Collects and presents diagnostic information for the add-in. subGlobalErrorHandler turns the
' current VB Err state, and any .NET exception behind it, into a text report shown in a modal
' frmErrorReport. subGlobalErrorHandlerGeneric builds the same kind of report from a caught
' Exception. subGlobalFriendlyError shows shorter technical text next to a user-facing suggestion.
' The reports share the version helpers defined here and the intOutlookVersion value, while
' subOpenEmail creates an Outlook mail holding given text and either shows it or sends it.
Option Explicit On
Imports Redemption
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Module modErrorHandling
    ''' <summary>
    ''' Both global handlers replace this form with a new instance on every report and set it to
    ''' Nothing afterwards.
    ''' </summary>
    Private fErrorReport As New frmErrorReport()
    Public strErrorMessage As String
    ''' <summary>
    ''' The major version is the first dot-separated part of OSVersion; "6.1.7601" gives 6 and
    ''' returns True, while "5.1.2600" gives 5 and returns False. On any failure the error is
    ''' reported and the default False is returned.
    ''' </summary>
    Public Function IsWindowsOS6AndAbove() As Boolean
        On Error GoTo HandlError

        '// Gets the Windows OS version

        Dim strWindowsVersion As String
        Dim intMajorVersion As Integer
        Dim blnWindows6 As Boolean = False

        strWindowsVersion = Split(My.Computer.Info.OSVersion, ".")(0)

        ' The implicit string-to-integer conversion raises on non-numeric text, which is caught by
        ' HandlError.
        intMajorVersion = strWindowsVersion

        If intMajorVersion > 5 Then
            blnWindows6 = True
        End If

        IsWindowsOS6AndAbove = blnWindows6

        Exit Function
HandlError:

        subGlobalErrorHandler(Err(), Erl(), "FileHandling.IsWindowsOS6AndAbove")

    End Function

    Public Function fileVersion() As String
        Return String.Format("Version {0}", My.Application.Info.Version.ToString)
    End Function
    Public Function fileVersionLong() As Long
        Return Replace(String.Format("{0}", My.Application.Info.Version.ToString), ".", "")
    End Function
    Public Function fncAppVersion() As String
        Return String.Format("{0}", My.Application.Info.Version.ToString)
    End Function

    Private Function GetOutlookBitness() As String
        Dim strRet As String = ""

        If IsOutlook64Bit() Then
            strRet = "x64"
        Else
            strRet = "x86"
        End If

        Return strRet
    End Function

    ''' <summary>
    ''' Err is read directly rather than through the ErrObject parameter; intErrorLine is usually
    ''' taken from Erl, which yields 0 when the failing line has no number.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ErrObject As ErrObject, intErrorLine As Integer, strSubRoutine As String, Optional AdditionalInfo As String = "")

        Dim MyErrorMessage As String
        Dim strExceptionMessage As String
        Dim MyExceptionToString As String
        Dim strExceptionServerMessage As String

        Dim MyException As Exception
        Dim MyServerException As System.Runtime.Remoting.ServerException

        strExceptionMessage = ""
        MyExceptionToString = ""
        strExceptionServerMessage = ""

        strExceptionMessage = "Exception Description: " & Err.Description & vbCrLf
        strExceptionMessage = strExceptionMessage & "Exception Number: " & Err.Number & vbCrLf

        'System.Exception stuff
        On Error Resume Next
        ' Resume Next lets a failing property read leave its part of the report blank instead of
        ' raising inside the handler itself.
        MyException = Err.GetException()
        If (Not (MyException Is Nothing)) Then
            With MyException

                ' Display properties.
                MyExceptionToString = "Message :" + .Message + vbCrLf
                MyExceptionToString = MyExceptionToString & "HRESULT :" & .HResult() & vbCrLf
                MyExceptionToString = MyExceptionToString + "Source :" + .Source + vbCrLf
                MyExceptionToString = MyExceptionToString + "StackTrace :" + .StackTrace + vbCrLf
                MyExceptionToString = MyExceptionToString + "ToString :" + .ToString() + vbCrLf
            End With

            ' In this case we are expecting a ServerException
            MyServerException = TryCast(Err.GetException(), System.Runtime.Remoting.ServerException)
            If (Not (MyServerException Is Nothing)) Then
                With MyServerException

                    ' Display properties
                    strExceptionServerMessage = strExceptionServerMessage + "Server To String :" + .ToString() + vbCrLf
                End With
            End If
            MyServerException = Nothing
        End If

        MyException = Nothing
        ' The report runs in this order: add-in version, Outlook version and bitness, line,
        ' function, source, exception details, OS, then the caller's additional info.
        MyErrorMessage = "Personal Knowledgebase Add-in: " & fncAppVersion() & vbCrLf
        MyErrorMessage = MyErrorMessage & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbCrLf
        MyErrorMessage = MyErrorMessage & "At Line: " & intErrorLine & vbCrLf
        MyErrorMessage = MyErrorMessage & "In Function: " & strSubRoutine & vbCrLf
        MyErrorMessage = MyErrorMessage & "Source: " & Err.Source & vbCrLf

        MyErrorMessage = MyErrorMessage & strExceptionMessage
        MyErrorMessage = MyErrorMessage & MyExceptionToString
        MyErrorMessage = MyErrorMessage & strExceptionServerMessage

        MyErrorMessage = MyErrorMessage & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
        MyErrorMessage = MyErrorMessage & "Outlook Version: " & intOutlookVersion & vbCrLf


        MyErrorMessage = MyErrorMessage & "Additional Info: " & AdditionalInfo & vbCrLf
        ' The dialog is modal, so the failing routine stays blocked until the user closes the
        ' report.
        fErrorReport = New frmErrorReport()

        With fErrorReport
            .lblBuild.Text = "Build " & fncAppVersion()
            .lblTitle.Text = "Personal Knowledgebase Add-in"
            .txtReport.Text = MyErrorMessage
            .ShowDialog()
        End With
        On Error Resume Next
        fErrorReport = Nothing

ExitHandler:
        Err.Clear()
        Exit Sub
ErrorHandler:
        Err.Clear()
        Resume ExitHandler
    End Sub

    ''' <summary>
    ''' The mail is saved before it is displayed or sent; by default it is shown for the user to
    ''' review, and blnSendNow sends it without display.
    ''' </summary>
    Sub subOpenEmail(strToSend As String, Optional blnSendNow As Boolean = False)
        On Error GoTo ErrorHandler

        Dim objItem As Outlook.MailItem

        objItem = oua.CreateItem(Outlook.OlItemType.olMailItem)

        With objItem
            .To = "error@helpdesk.example"
            .Subject = "Exception: Personal Knowledgebase Add-in " & fncAppVersion()
            .Body = strToSend
            .Save()
            If blnSendNow = False Then
                .Display()

            Else
                .Send()
            End If

        End With

        objItem = Nothing
        Exit Sub

ErrorHandler:
        ' A failure here is shown directly in a message box rather than through the global
        ' handler.
        MsgBox("Failed to send error email!" & vbCrLf & "Error Number:" & Err.Number & vbCrLf & "Line:" & Erl() & vbCrLf & "Description=" & Err.Description, vbCritical, "Personal Knowledgebase Add-in")

    End Sub
    ''' <summary>
    ''' The friendly text goes to txtSuggestion and the technical details to txtError; errors inside
    ''' this routine are cleared and it returns quietly.
    ''' </summary>
    Public Sub subGlobalFriendlyError(strFriendlyError As String, strErrorDescription As String, intErrorNumber As Long, intErrorLine As Integer, strSubRoutine As String)

        On Error GoTo ErrorHandler

        Dim strErrorText As String

        'can only be called after initial startup code is run (subLoadTeamSettings)

        strErrorText = "Outlook version: " & intOutlookVersion & vbCrLf
        strErrorText = strErrorText & "Exception Number: " & intErrorNumber & vbCrLf
        strErrorText = strErrorText & "Exception Description: " & strErrorDescription & vbCrLf
        strErrorText = strErrorText & "Line: " & intErrorLine & vbCrLf
        strErrorText = strErrorText & "Function: " & strSubRoutine

        strErrorText = strErrorText

        ' This local form shadows the module-level fErrorReport, so the shared field is left
        ' untouched.
        Dim fErrorReport As New frmFriendlyError

        With fErrorReport
            .Text = CONST_ATTENDTION_NEEDED
            .lblApplication.Text = "Personal Knowledgebase Add-in"
            .lblBuild.Text = "Build " & fncAppVersion()
            .txtError.Text = strErrorText
            .txtSuggestion.Text = strFriendlyError
            .ShowDialog()
        End With

ExitHandler:
        Exit Sub
ErrorHandler:
        Err.Clear()
        Resume ExitHandler
    End Sub
    ''' <summary>
    ''' Any Exception is accepted despite the parameter's name; it must not be Nothing, because its
    ''' members are read before any error trap is set.
    ''' </summary>
    Sub subGlobalErrorHandlerGeneric(ObjectDisposedException As Exception, intErrorLine As Integer, strSubRoutine As String, Optional AdditionalInfo As String = "")

        Dim MyErrorMessage As String

        Dim strExceptionMessage As String

        strExceptionMessage = ""

        Dim MyException As Exception

        MyException = ObjectDisposedException
        With MyException

            ' Display properties.
            strExceptionMessage = "Message :" + .Message + vbCrLf
            strExceptionMessage = strExceptionMessage + "Source :" + .Source + vbCrLf
            strExceptionMessage = strExceptionMessage + "StackTrace :" + .StackTrace + vbCrLf
            strExceptionMessage = strExceptionMessage + "ToString :" + .ToString() + vbCrLf

        End With
        MyException = Nothing

        MyErrorMessage = "Personal Knowledgebase Add-in: " & fncAppVersion() & vbCrLf
        MyErrorMessage = MyErrorMessage & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbCrLf
        MyErrorMessage = MyErrorMessage & "At Line: " & intErrorLine & vbCrLf
        MyErrorMessage = MyErrorMessage & "In Function: " & strSubRoutine & vbCrLf
        MyErrorMessage = MyErrorMessage & "Source: " & ObjectDisposedException.Source & vbCrLf

        MyErrorMessage = MyErrorMessage & strExceptionMessage

        MyErrorMessage = MyErrorMessage & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
        MyErrorMessage = MyErrorMessage & "Outlook Version: " & intOutlookVersion & vbCrLf


        MyErrorMessage = MyErrorMessage & "Additional Info: " & AdditionalInfo & vbCrLf

        ' Unlike subGlobalFriendlyError, this reuses the module-level form field.
        fErrorReport = New frmErrorReport

        With fErrorReport
            .lblBuild.Text = "Build " & fncAppVersion()
            .lblTitle.Text = "Personal Knowledgebase Add-in"
            .txtReport.Text = MyErrorMessage
            .ShowDialog()
        End With
        On Error Resume Next
        fErrorReport = Nothing


    End Sub
End Module
