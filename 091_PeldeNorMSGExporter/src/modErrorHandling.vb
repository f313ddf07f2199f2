' Supplies application version strings, a global error handler, a helper that drafts a mail item
' through Outlook, and a SQL quoting helper. The error handler gathers the failing routine, the
' error details, the Outlook build and bitness, and the OS into a text report, which it shows in a
' shared modal dialog. Routines such as those in mEncryptLic call subGlobalErrorHandler from their
' error labels and pass Err.Description, Err.Number and Erl.
Imports System.Text
Imports Microsoft.Office.Interop
Public Module modErrorHandling

    Function fileVersion() As String

        fileVersion = String.Format("Version {0}", My.Application.Info.Version.ToString)

    End Function

    Function fileVersionLong() As Long

        fileVersionLong = Replace(String.Format("{0}", My.Application.Info.Version.ToString), ".", "")

    End Function

    Function fncAppVersion() As String

        fncAppVersion = String.Format("{0}", My.Application.Info.Version.ToString)

    End Function

    ''' <summary>
    ''' subGlobalErrorHandler declares a local StringBuilder with this same name, so it never writes
    ''' this field.
    ''' </summary>
    Public strErrorMessage As String

    ''' <summary>
    ''' Created once and reused for every report, so each call overwrites the labels and text of the
    ''' same form.
    ''' </summary>
    Public fErrorReport As New frmErrorReport
    Public Sub subGlobalErrorHandler(strErrorDescription As String,
                                     intErrorNumber As Long,
                                     intErrorLine As Integer,
                                     strSubRoutine As String)
        Try
            ' The caller's error details already arrive as arguments, so clearing Err here does
            ' not lose them.
            Err.Clear()
            Dim strErrorMessage As New StringBuilder
            strErrorMessage.AppendLine("PeldeNor MSG Exporter for Outlook: " & fncAppVersion())
            strErrorMessage.AppendLine("In Outlook version: " & intOutlookVersion & " (" + GetOutlookBitness() + ")")
            strErrorMessage.AppendLine("At Line: " & intErrorLine)
            strErrorMessage.AppendLine("In Function: " & strSubRoutine)
            strErrorMessage.AppendLine("Source: " & Err.Source)
            strErrorMessage.AppendLine("Exception Number: " & intErrorNumber)
            strErrorMessage.AppendLine("Exception Description: " & strErrorDescription)
            strErrorMessage.AppendLine("OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform + ")")
            strErrorMessage.AppendLine("Module Version: " & fncAppVersion())
            strErrorMessage.AppendLine()
            With fErrorReport
                .lblBuild.Text = "Build " & intOutlookVersion
                .lblTitle.Text = "PeldeNor MSG Exporter for Outlook"
                .txtReport.Text = strErrorMessage.ToString
                ' Modal, so the calling routine resumes only after the user closes the report.
                .ShowDialog()

            End With

        Catch
            ' Any failure while building or showing the report is swallowed, so the handler never
            ' raises into the caller's error path.
            Err.Clear()
        End Try
    End Sub

    Private Function GetOutlookBitness() As String
        Dim mBitness As String = ""
        If IsOutlook64Bit() Then
            mBitness = "x64"
        Else
            mBitness = "x86"
        End If
        GetOutlookBitness = mBitness
    End Function

    Public Sub subOpenEmail(strToSend As String)

        'sends error report to support team

        On Error Resume Next

        Dim olMsg As Object

        If Not oua Is Nothing Then
            olMsg = oua.CreateItem(Outlook.OlItemType.olMailItem)

            With olMsg
                .To = "error@support.example"
                .Subject = "Exception: " & "PeldeNor MSG Exporter for Outlook " & fncAppVersion()
                .Body = strToSend

                'Try to save an email in outbox in case failed to send
                On Error Resume Next
                ' Repeating On Error Resume Next resets Err, so the check below sees only failures
                ' from Save or Display; Display leaves the draft open for the user to send rather
                ' than sending it.
                .Save()
                .Display()

            End With
            If Err.Number <> 0 Then
                MsgBox("Failed to send error email using MS Outlook!", MsgBoxStyle.Critical, "PeldeNor MSG Exporter for Outlook")
            End If
            Err.Clear()
        End If

        olMsg = Nothing

    End Sub

    Function getValueInEnclosedSingleInvertedComma(strRaw As String) As String
        'takes raw value and return value escaped for sql

        getValueInEnclosedSingleInvertedComma = ""

        getValueInEnclosedSingleInvertedComma = strRaw

        ' Empty input stays an empty string instead of becoming a quoted pair. Otherwise single
        ' quotes are doubled and the whole value is wrapped in quotes, so it's becomes 'it''s'.
        If getValueInEnclosedSingleInvertedComma = "" Then Exit Function

        getValueInEnclosedSingleInvertedComma = "'" & Replace(getValueInEnclosedSingleInvertedComma, "'", "''") & "'"

    End Function

End Module
