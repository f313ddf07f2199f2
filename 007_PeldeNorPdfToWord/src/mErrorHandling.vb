''' <summary>
''' Builds an error report and shows it in a shared report dialog, and can open an Outlook mail that
''' carries a report. The detailed overload assembles the report text from the caller's error
''' details, the app version and OS information. The single-string overload takes prepared text and
''' fills in the version placeholder. Both overloads write into the same module-level form instance
''' and show it modally. subOpenEmail calls subGetOutlook first, then checks oua before it builds a
''' mail.
''' </summary>
Public Module mErrorHandling

    Public strErrorMessage As String

    Dim fErrorReport As New frmErrorReport

    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, _
                                     ByVal intErrorNumber As Long, _
                                     ByVal intErrorLine As Integer, _
                                     ByVal strSubRoutine As String)

        On Error GoTo Handler

        Err.Clear()

        Dim strToSend As String = "PeldeNor PDF to Word: " & fncAppVersion() & vbCrLf
        strToSend = strToSend & "At Line: " & CStr(intErrorLine) & vbCrLf
        strToSend = strToSend & "In Function: " & strSubRoutine & vbCrLf
        strToSend = strToSend & "Source: " & Err.Source & vbCrLf
        strToSend = strToSend & "Exception Number: " & CStr(intErrorNumber) & vbCrLf
        strToSend = strToSend & "Exception Description: " & strErrorDescription & vbCrLf
        strToSend = strToSend & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
        strToSend = strToSend & "Module Version: " & fncAppVersion() & vbCrLf & vbCrLf

        With fErrorReport
            .lblBuild.Text = "Build " & fncAppVersion()
            .lblTitle.Text = "PeldeNor PDF to Word"
            .txtReport.Text = strToSend
            .ShowDialog()
        End With

ExitHere:
    Exit Sub
' Any failure while building or showing the report is cleared and swallowed, so the sub just
' returns to its caller.
Handler:
    Err.Clear()

    Resume ExitHere


    End Sub


Public Sub subGlobalErrorHandler(ByVal strToSend As String)

        On Error GoTo Handler

        Dim strReport As String

        strReport = strToSend

        ' Every "[APP_VERSION]" token is swapped for the current version, and text without the
        ' token passes through unchanged.
        strReport = Replace(strReport, "[APP_VERSION]", fncAppVersion())

    With fErrorReport
        .lblBuild.Text = "Build " & fncAppVersion()
        .lblTitle.Text = "PeldeNor PDF to Word"
        .txtReport.Text = strReport
        .ShowDialog()
    End With

ExitHere:
    Exit Sub
Handler:
    Err.Clear()

    Resume ExitHere


    End Sub

    Public Sub subOpenEmail(ByVal strToSend As String)

        ' Errors are ignored throughout, so a missing or failing Outlook never raises to the
        ' caller.
        On Error Resume Next

        subGetOutlook(6)

        Dim oMail As Object

        If oua Is Nothing = False Then

            ' Item type 0 asks Outlook for a new mail item.
            oMail = oua.CreateItem(0)

            With oMail
                .To = "error@peldenor.example"
                .Subject = "Exception: PeldeNor PDF to Word " & fncAppVersion()
                .Body = strToSend

                On Error Resume Next
                ' The item is saved before it is displayed, so a draft remains even if the user
                ' closes the window.
                .Save()

                .Display()

                Err.Clear()

            End With

            oMail = Nothing

            If Err.Number <> 0 Then
                MsgBox("Failed to send error email using Outlook", MsgBoxStyle.Critical, "PeldeNor PDF to Word")
            End If

        End If

        oMail = Nothing

    End Sub


End Module
