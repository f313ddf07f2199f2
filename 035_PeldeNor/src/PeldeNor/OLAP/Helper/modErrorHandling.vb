' Builds plain-text error reports and shows them in a modal report form. It can also open a
' prefilled Outlook email through late-bound COM. Three handlers build the same report layout from
' a legacy ErrObject, a SqlException or any Exception, then create frmErrorReport, fill its labels
' and text box, and block in ShowDialog. The Outlook instance is cached in a module field, so
' subGetOutlook only connects until it first succeeds, and subOpenEmail reuses that connection. A
' second module shows a separate dialog that pairs a short error summary with a knowledge-base
' address.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Runtime.Remoting
Imports System.AppDomain
Imports System.Windows.Forms
Imports System.Environment
Namespace PeldeNor.OLAP.Helper
Public Module modErrorHandling
    ''This module to handles error reporting 
    Public strErrorMessage As String
    ''' <summary>
    ''' Holds the report form only while a report dialog is open; each handler replaces it and sets
    ''' it back to Nothing after ShowDialog returns.
    ''' </summary>
    Public fErrorReport As frmErrorReport = Nothing
    ''' <summary>
    ''' Cached late-bound Outlook application object; once set it is never cleared here, so later
    ''' calls to subGetOutlook skip the connection attempts.
    ''' </summary>
    Private objol As Object = Nothing
    '' Current default version, which is current date
    Public Function fileVersion() As String
        Return String.Format("{0}", My.Application.Info.Version.ToString)
    End Function
    Public Function fileVersionLong() As Long
        Return Replace(String.Format("{0}", My.Application.Info.Version.ToString), ".", "")
    End Function
    Public Function fncAppVersion() As String
        Return String.Format("{0}", My.Application.Info.Version.ToString)
    End Function
    ''' <summary>
    ''' Called with the current Err object; reads its Description, Number and Source, adds detail
    ''' from GetException, shows the report, and finally clears the Err object so the caller sees no
    ''' pending error afterward.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal ErrObject As ErrObject, _
       ByVal intErrorLine As Integer, _
        ByVal strSubRoutine As String, Optional AdditionalInfo As String = "")

        Dim strError As String
        Dim strATException As String = ""
        Dim strServerExpception As String = ""


        Dim strTrueError As String = ""


        Dim ex As Exception = Nothing

        '** Build the error message
        strTrueError = "Exception Description: " + ErrObject.Description + vbCrLf
        strTrueError += "Exception Number: " & ErrObject.Number & vbCrLf


        ' From here on errors are ignored, so a failing read on the inner exception cannot raise a
        ' second error out of the handler; this stays in effect through showing the dialog.
        On Error Resume Next
        ' GetException returns the .NET exception behind the Err object; when it is Nothing, only
        ' the description and number lines describe the error.
        ex = ErrObject.GetException()
        If Not ex Is Nothing Then

            If TypeOf ex Is SqlClient.SqlException Then

                Dim sqlEx As SqlClient.SqlException
                sqlEx = CType(ex, SqlClient.SqlException)


                Dim objSQLException As SqlException
                objSQLException = sqlEx
                Dim strData As StringBuilder

                strData = New StringBuilder
                ' One block per entry in the Errors collection, numbered from 0; a batch that
                ' raised two server errors yields blocks Index #0 and Index #1.
                For Err As Integer = 0 To sqlEx.Errors.Count - 1
                    strData.Append("Index #" & Err.ToString & ControlChars.CrLf & _
                                   "Message: " & sqlEx.Errors(Err).Message & ControlChars.CrLf & _
                                   "LineNumber: " & sqlEx.Errors(Err).LineNumber & ControlChars.CrLf & _
                                   "Source: " & sqlEx.Errors(Err).Source & ControlChars.CrLf & _
                                   "Procedure: " & sqlEx.Errors(Err).Procedure & ControlChars.CrLf & _
                                   "Number: " & sqlEx.Errors(Err).Number & ControlChars.CrLf)

                Next
                strATException = strData.ToString
                objSQLException = Nothing

            Else ' generic exception

                Dim aex As Exception

                aex = ex

                strATException = "Message :" & aex.Message & vbCrLf
                strATException &= "Source :" & aex.Source & vbCrLf
                strATException &= "StackTrace :" & aex.StackTrace & vbCrLf
                strATException &= "ToString :" & aex.ToString & vbCrLf

                aex = Nothing

                Dim ex5 As System.Runtime.Remoting.ServerException = Nothing

                ' Only reached for non-SQL exceptions; a remoting ServerException additionally
                ' contributes its full ToString text.
                ex5 = TryCast(ErrObject.GetException, ServerException)
                If Not ex5 Is Nothing Then
                    Dim servex As ServerException = ex5

                    strServerExpception &= "Server To String :" & servex.ToString & vbCrLf

                    servex = Nothing
                End If
                ex5 = Nothing

            End If


        End If


        ex = Nothing
        ' End error message

        strError = "OLAP Statistics for Outlook: " & fncAppVersion() & vbCrLf


        strError += "At Line: " & intErrorLine & vbCrLf
        strError += "In Function: " & strSubRoutine & vbCrLf
        strError += "Source: " & ErrObject.Source & vbCrLf


        strError += strTrueError

        strError += strATException

        strError += strServerExpception

        strError += "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" + vbCrLf

        strError += "Additional Info: " & AdditionalInfo & vbCrLf

        ' ShowDialog blocks until the user closes the form, so the Nothing assignment below runs
        ' only after that.
        fErrorReport = New frmErrorReport

        With fErrorReport
            .lblBuild.Text = "Build " & fncAppVersion()
            .lblTitle.Text = "OLAP Statistics for Outlook"

            .txtReport.Text = strError

            .ShowDialog()
        End With
        On Error Resume Next
        fErrorReport = Nothing


Cleanup:
        ' Clearing the passed Err object resets its Number to 0 for the caller once the report is
        ' closed.
        ErrObject.Clear()

        Exit Sub
        ErrObject.Clear()
        Resume Cleanup

End Sub

''' <summary>
''' Returns "x64" or "x86" depending on mOutlookCode.IsOutlook64Bit; nothing in this module calls
''' it.
''' </summary>
Private Function GetOutlookBitness() As String
    Dim strOlappBitness As String = ""
    If mOutlookCode.IsOutlook64Bit Then
        strOlappBitness = "x64"
    Else
        strOlappBitness = "x86"
    End If
    Return strOlappBitness
End Function
''' <summary>
''' Connects through subGetOutlook, creates an item, fills in the fixed recipient, a subject
''' carrying the version, and the report text as body, then saves and displays it for the user to
''' send. If Outlook could not be reached, it does nothing.
''' </summary>
Public Sub subOpenEmail(ByVal strToSend As String)
    ''' this will set up an email and open it up for this to be sent
    ''' Outlook opens very slowly, around 17 seconds
    ''' 
    Dim olm As Object
    Dim intMailError As Integer = 0

    On Error Resume Next

    'a global so we only call once 

    subGetOutlook()

    If Not objol Is Nothing Then


        ''Outlook 2000 and above
        olm = objol.CreateItem(0)


        With olm
            .To = "errors@vendor.example"
            .Subject = "Exception: OLAP Statistics for Outlook " & fncAppVersion()
            .Body = strToSend

            ''turn off and replace with my code
            On Error Resume Next
            .Save()
            .Display()
            ' Because an On Error statement resets Err, the number captured here reflects only
            ' failures from Save or Display, not from the property assignments above.
            intMailError = Err.Number
            Err.Clear()

        End With
        olm = Nothing


        If intMailError <> 0 Then

            MsgBox("Failed to send error email using MS Outlook!", vbCritical, "OLAP Statistics for Outlook")


        End If
    End If

    olm = Nothing
End Sub
Public Sub subGetOutlook()

    ''Connect to Outlook if it's running

    On Error Resume Next
    strErrorMessage = "Attempting to start MS Outlook 2000 or later"

    ' Tries a running instance first with GetObject, then starts one by trying version-specific
    ' ProgIDs from newest to oldest and finally the version-independent one; with Resume Next each
    ' failure leaves objol as Nothing and the next is tried.
    If objol Is Nothing Then
        objol = GetObject(, "Outlook.Application")

        If objol Is Nothing Then
            ''version 11 - outlook 2003
            ''version 12 - outlook 2007

            ''version 14 - outlook 2010 32 bit ?
            objol = CreateObject("Outlook.Application.16")
            If objol Is Nothing Then
                ''outlook 2013
                objol = CreateObject("Outlook.Application.15")
                If objol Is Nothing Then
                    objol = CreateObject("Outlook.Application.14")
                    If objol Is Nothing Then
                        objol = CreateObject("Outlook.Application.12")
                        If objol Is Nothing Then
                            objol = CreateObject("Outlook.Application.11")
                            If objol Is Nothing Then
                                objol = CreateObject("Outlook.Application.10")
                                If objol Is Nothing Then
                                    objol = CreateObject("Outlook.Application.9")
                                    If objol Is Nothing Then
                                        objol = CreateObject("Outlook.Application")
                                        If objol Is Nothing Then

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

    ' When Outlook has no active window, an explorer is added if none exists and the first one is
    ' activated, so the later mail item has a window to display in.
    If Not objol Is Nothing Then
        If objol.ActiveExplorer Is Nothing Then

            ''Need to set to an email folder being 6 or this error keeps popping up
            'Exception Description: "Cannot open this folder. Set a different default folder in the MAPI profile and try again."
            'Exception Number: 286207519

            If objol.Explorers.Count = 0 Then
                objol.Explorers.Add(objol.GetNamespace("MAPI").GetDefaultFolder(6))
            End If

            ' Open at least one window.
            ' Use the Activate method instead of the Display method to prevent
            ' pressing CTRL+ALT+DELETE or ESC, causing a shutdown, and a MessageBox
            ' flashes on the screen when the macro quits.
            Call objol.Explorers.Item(1).Activate


        End If
        ' Clears any error raised by the explorer calls so it is not left pending in Err for the
        ' caller.
        Err.Clear()

    End If


End Sub

''' <summary>
''' Wraps non-empty text in single quotes, e.g. abc becomes 'abc'; an empty string comes back
''' unchanged, and since VB treats Nothing as equal to "" a Nothing argument is returned as Nothing.
''' </summary>
Public Function getValueInEnclosedSingleInvertedComma(ByVal strRaw As String) As String

    Dim strEncapsulation As String = ""
    strEncapsulation = strRaw
    If strEncapsulation <> "" Then
        strEncapsulation = "'" & strEncapsulation & "'"
    End If
    Return strEncapsulation

End Function

Public Function ShowHTML(ByVal strBody As String)
    '----------------------------------------------------------------------------
    ' Purpose:    Builds a small web page that links to a KB article
    ' Parameters: strbody - the URL of the KB article
    '
    ' Returns:    the HTML of the page
    '----------------------------------------------------------------------------
    On Error Resume Next


    Dim strHTML As String

    strHTML = "<html>"
    strHTML &= "<head>"
    strHTML &= "<title>Refer to KB article for more reference</title>"
    strHTML &= "</head>"
    strHTML &= "<body>"
    strHTML &= "<font face=""Arial"" size=""2""><b>Refer to this KB article for a possible fix:</b><br>"
    ' The same text serves both as the link target and as the visible link text.
    strHTML &= "<i><a target=""_blank"" href=""" & strBody & """>" & strBody & "</a><i></font>"

    strHTML &= "</body>"
    strHTML &= "</html>"

    Return strHTML
    Err.Clear()
End Function

''' <summary>
''' Same report layout as subGlobalErrorHandler but built directly from a SqlException, so there is
''' no Source line and no Err description or number, only the per-error blocks. On Error Resume Next
''' is set only after ShowDialog, so errors before that reach the caller.
''' </summary>
Public Sub subGlobalErrorHandlerSQL(ByVal objSQLException As SqlException, ByVal intErrorLine As Integer, _
ByVal strSubRoutine As String, Optional AdditionalInfo As String = "")

    Dim strError As String
    Dim strATException As String = ""

    Dim strData As StringBuilder

    Dim sqlEx As SqlClient.SqlException
    sqlEx = objSQLException
    strData = New StringBuilder
    For Err As Integer = 0 To objSQLException.Errors.Count - 1
        strData.Append("Index #" & Err.ToString & ControlChars.CrLf & _
                       "Message: " & objSQLException.Errors(Err).Message & ControlChars.CrLf & _
                       "LineNumber: " & objSQLException.Errors(Err).LineNumber & ControlChars.CrLf & _
                       "Source: " & objSQLException.Errors(Err).Source & ControlChars.CrLf & _
                       "Procedure: " & objSQLException.Errors(Err).Procedure & ControlChars.CrLf & _
                       "Number: " & objSQLException.Errors(Err).Number & ControlChars.CrLf)

    Next
    strATException = strData.ToString
    sqlEx = Nothing


    strError = "OLAP Statistics for Outlook: " & fncAppVersion() & vbCrLf


    strError += "At Line: " & intErrorLine & vbCrLf
    strError += "In Function: " & strSubRoutine & vbCrLf

    strError += strATException

    strError += "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" + vbCrLf

    'with additional info

    strError += "Additional Info: " & AdditionalInfo & vbCrLf

    fErrorReport = New frmErrorReport

    With fErrorReport
        .lblBuild.Text = "Build " & fncAppVersion()
        .lblTitle.Text = "OLAP Statistics for Outlook"

        .txtReport.Text = strError

        .ShowDialog()
    End With
    On Error Resume Next
    fErrorReport = Nothing

End Sub


''' <summary>
''' Despite the parameter name, accepts any Exception; its Source appears both in the header and
''' inside the exception block.
''' </summary>
Public Sub subGlobalErrorHandlerGeneric(ByVal ObjectDisposedException As Exception, ByVal intErrorLine As Integer, _
ByVal strSubRoutine As String,
                                        Optional AdditionalInfo As String = "")

    Dim strError As String
    Dim strATException As String = ""


    Dim aex As Exception

    aex = ObjectDisposedException

    strATException = "Message :" & aex.Message & vbCrLf
    strATException &= "Source :" & aex.Source & vbCrLf
    strATException &= "StackTrace :" & aex.StackTrace & vbCrLf
    strATException &= "ToString :" & aex.ToString & vbCrLf

    aex = Nothing


    strError = "OLAP Statistics for Outlook: " & fncAppVersion() & vbCrLf


    strError += "At Line: " & intErrorLine & vbCrLf
    strError += "In Function: " & strSubRoutine & vbCrLf
    strError += "Source: " & ObjectDisposedException.Source & vbCrLf

    strError += strATException

    strError += "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" + vbCrLf

    'with additional info

    strError += "Additional Info: " & AdditionalInfo & vbCrLf

    fErrorReport = New frmErrorReport

    With fErrorReport
        .lblBuild.Text = "Build " & fncAppVersion()
        .lblTitle.Text = "OLAP Statistics for Outlook"

        .txtReport.Text = strError

        .ShowDialog()
    End With
    On Error Resume Next
    fErrorReport = Nothing

End Sub

End Module

''' <summary>
''' Shows a dialog that pairs a short error summary with a knowledge-base address; KB_422 is one
''' such address that callers can pass in.
''' </summary>
Public Module mErrorKBDialog


    Public Const KB_422 = "https://kb.vendor.example/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-4-2/"

    ''' <summary>
    ''' Any failure while building or showing the dialog jumps to Err1, which clears the error and
    ''' exits, so no error from here reaches the caller.
    ''' </summary>
    Public Sub ShowErrorPeldeNorKBSite(strKBURL As String, strErrorDescription As String, intErrorNumber As Long, intErrorLine As Integer, strSubRoutine As String)

        Dim strerrorText As String

        On Error GoTo Err1

        'build the new string dynamically so we always can find the text in this module


        strerrorText = "Exception Number: " & intErrorNumber & vbCrLf
        ' The summary lists number, description, line and routine, with no line break after the
        ' routine.
        strerrorText &= "Exception Description: " & strErrorDescription & vbCrLf

        strerrorText &= "Line: " & intErrorLine & vbCrLf
        strerrorText &= "Function: " & strSubRoutine

        Dim fformErrorKBDialog As New frmErrorKBDialog
        With fformErrorKBDialog
            .lblApplication.Text = "OLAP Statistics for Outlook"
            .lblBuild.Text = "Build " & modErrorHandling.fncAppVersion
            .txtSuggestion.Text = strerrorText


            ' The same address is passed both as the KB_URL property and to HTMLFromString before
            ' the dialog opens.
            .KB_URL = strKBURL
            .HTMLFromString(strKBURL)
            .ShowDialog()


        End With


Cleanup:

        Exit Sub

Err1:
        Err.Clear()
        Resume Cleanup
    End Sub


End Module
End Namespace
