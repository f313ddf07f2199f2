''' <summary>
''' Turns the current VB error into a text report and shows it in frmErrorReport. Other routines
''' call it from their On Error handlers, passing Err, Erl and their own name. Outlook is reached
''' through late-bound COM: subGetOutlook finds or starts Outlook and stores it in the private oua
''' field. subOpenEmail then uses that object to open a prefilled mail. Because oua is kept between
''' calls, the search for Outlook runs only while oua is still Nothing.
''' </summary>
Module modErrorHandling

    ''' <summary>
    ''' subGetOutlook sets this to a status text describing its Outlook start attempt.
    ''' </summary>
    Public strErrorMessage As String

    ''' <summary>
    ''' Printed twice in each error report, once near the top and once near the end.
    ''' </summary>
    Public intOutlookVersion As Long = 0

    ''' <summary>
    ''' Late-bound Outlook Application object; it is reused once it has been found or created.
    ''' </summary>
    Private oua As Object
    'Global error message handling routine
    Public Sub subGlobalErrorHandler(ByVal ErrObject As ErrObject, ByVal intErrorLine As Integer, ByVal strSubRoutine As String, Optional ByVal AdditionalInfo As String = "")


        Dim strMessage As String
        Dim strExceptInfo As String = ""
        Dim strExeceptStack As String = ""
        Dim strExceptHelp As String = ""
        Dim exDet As System.Exception = Nothing
        Dim strAppLine As String = ""

        '---
        'Build the error mesage to report
        '---
        strExceptInfo = "Exception Description: " & Err.Description & vbNewLine
        ' The description and number are read before the On Error statement below, because that
        ' statement resets Err, and reading them later would give empty values.
        strExceptInfo = strExceptInfo & "Exception Number: " & Err.Number & vbNewLine

        On Error Resume Next

        'Extensive error report
        exDet = Err.GetException
        ' The stack section stays empty when no .NET exception object is available.
        If exDet Is Nothing = False Then
            With exDet
                strExeceptStack = "Message :" & .Message & vbNewLine
                strExeceptStack = strExeceptStack & "HRESULT :" & .HResult & vbNewLine
                strExeceptStack = strExeceptStack & "Source :" & .Source & vbNewLine
                strExeceptStack = strExeceptStack & "StackTrace :" & .StackTrace & vbNewLine
                strExeceptStack = strExeceptStack & "ToString :" & .ToString & vbNewLine
            End With
        End If
        exDet = Nothing

        ' The report order is version, Outlook version, line, function, source, exception details,
        ' stack details, OS, Outlook version again, and then the caller's extra text.
        strMessage = strAppLine & ": " & fncAppVersion() & vbNewLine
        strMessage = strMessage & "In Outlook version: " & intOutlookVersion & " )" & vbNewLine
        strMessage = strMessage & "At Line: " & intErrorLine & vbNewLine
        strMessage = strMessage & "In Function: " & strSubRoutine & vbNewLine
        strMessage = strMessage & "Source: " & Err.Source & vbNewLine
        strMessage = strMessage & strExceptInfo
        strMessage = strMessage & strExeceptStack
        strMessage = strMessage & strExceptHelp

        strMessage = strMessage & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbNewLine
        strMessage = strMessage & "Outlook Version: " & intOutlookVersion & vbNewLine
        strMessage = strMessage & "Additional Info: " & AdditionalInfo & vbNewLine

        '---
        'Pass the error details to a form which will allow the user to email us
        '---
        Dim frm As frmErrorReport = New frmErrorReport()
        With frm
            .lblBuild.Text = "Build " & fncAppVersion()
            .lblTitle.Text = strAppLine
            .txtReport.Text = strMessage
            .ShowDialog()
        End With
        On Error Resume Next
        ' Only the local reference is released; the form was already closed when ShowDialog
        ' returned.
        frm = Nothing

L0:
        ' Clearing Err here means the caller's handler finishes without an error still set.
        Err.Clear()
        Exit Sub

L1:
        Err.Clear()
        Resume L0

    End Sub

    'Open the users default email program with a predefined mail
    Public Sub subOpenEmail(ByVal strToSend As String)

        Dim objMail As Object = Nothing
        On Error Resume Next
        ' Fills oua if it can; if Outlook cannot be reached, oua stays Nothing and no mail and no
        ' message appear.
        subGetOutlook()
        If oua Is Nothing = False Then
            objMail = oua.CreateItem(0) '0 = olMailItem
            With objMail
                .To = "error@support.example"
                .Subject = "Exception: " & "Helpdesk Statistics " & fncAppVersion()
                .Body = strToSend
                On Error Resume Next
                ' The mail is saved as a draft before Display opens it for the user, and failures
                ' in either call are ignored.
                .Save()
                .Display()
                Err.Clear()
            End With

            'Ensure any open pointers are released to reduce messages about the Outlook object still being in memory
            objMail = Nothing

            If Err.Number <> 0 Then
                MsgBox("Failed to send error email using MS Outlook!", vbCritical, "Helpdesk Statistics")
            End If
        End If
        objMail = Nothing
    End Sub

    'App version used in several areas
    Public Function fncAppVersion() As String
        ' The value is the product version from the application's assembly, used in titles,
        ' subjects and reports.
        fncAppVersion = Application.ProductVersion
    End Function

    'Retrieve the open instance of Outlook (mostly)
    Public Sub subGetOutlook()
        ' With Resume Next, a failed GetObject or CreateObject leaves oua as Nothing, so the next
        ' fallback is tried.
        On Error Resume Next

        strErrorMessage = "Attempting to start MS Outlook 2000 or later"

        ' A cached object skips the whole search.
        If oua Is Nothing Then
            ' A running Outlook instance is tried first; after that, versioned ProgIDs are tried
            ' from 17 down to 9, and finally the version-independent one.
            oua = GetObject(, "Outlook.Application")
            If oua Is Nothing Then
                oua = CreateObject("Outlook.Application.17")
                If oua Is Nothing Then
                    oua = CreateObject("Outlook.Application.16")
                    If oua Is Nothing Then
                        oua = CreateObject("Outlook.Application.15")
                        If oua Is Nothing Then
                            oua = CreateObject("Outlook.Application.14")
                            If oua Is Nothing Then
                                oua = CreateObject("Outlook.Application.12")
                                If oua Is Nothing Then
                                    oua = CreateObject("Outlook.Application.11")
                                    If oua Is Nothing Then
                                        oua = CreateObject("Outlook.Application.10")
                                        If oua Is Nothing Then
                                            oua = CreateObject("Outlook.Application.9")
                                            If oua Is Nothing Then
                                                oua = CreateObject("Outlook.Application")
                                                If oua Is Nothing Then
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        If oua Is Nothing = False Then
            ' If Outlook has no active window, one is added when none exist, and the first one is
            ' activated so the mail has a visible host.
            If oua.ActiveExplorer Is Nothing Then
                If oua.Explorers.Count = 0 Then oua.Explorers.Add(oua.GetNamespace("MAPI").GetDefaultFolder(6))
                oua.Explorers.Item(1).Activate()
            End If
            ' Errors from the window steps are cleared so that Err checks made by callers
            ' afterwards start clean.
            Err.Clear()
        End If
    End Sub

End Module
