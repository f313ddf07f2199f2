Imports PeldeNor.TeamIssueTrackerHelper

Public Module mErrorKBDialog

    Public Const KB_400 As String = "https://www.helpdesk-kb.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-3/"

    ''' <summary>
    ''' Collects the error details into text the user can copy into the knowledge-base search. It
    ''' then shows that page in a modal dialog instead of opening a browser.
    ''' </summary>
    Public Sub ShowErrorPeldeNorKBSite(ByVal strKBURL As String, ByVal strErrorDescription As String, _
                                            ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
        'PURPOSE: Make the kB web site visible so the user can identify if a known problem exists. The user doesn't need to navigate anywhere further. Just
        ' copy the error description from this VB portion and paste in one of the boxes on the web site, to see if any known solutions can be found in our KB.
        'INPUT: Strings carrying the location where the function is called from.
        '-----------------------------------------------------------
        On Error GoTo L1

        Dim strParameters As String = "App version: " & fncAppVersion() & vbNewLine

        strParameters = strParameters & "Exception Number: " & intErrorNumber & vbNewLine
        strParameters = strParameters & "Exception Description: " & strErrorDescription & vbNewLine
        strParameters = strParameters & "Line: " & intErrorLine & vbNewLine
        strParameters = strParameters & "Function: " & strSubRoutine

        'Show dialog to assist user, instead of direct navigation
        '---------------------------------------------
        Dim frmNewError As New frmErrorKBDialog

        With frmNewError
            .lblApplication.Text = "OLAP Statistics - Issue Tracker "

            .lblBuild.Text = "Build " & fncAppVersion()
            .txtSuggestion.Text = strParameters
            .KB_URL = strKBURL
            .HTMLFromString(strKBURL)

            ' Modal, so the calling export waits until the user closes the dialog.
            .ShowDialog()
        End With
        '---------------------------------------------
L0:
        Exit Sub
' Any failure while showing the dialog is cleared, so this routine never raises an error back into
' the error path that called it.
L1:
        Err.Clear()

        Resume L0
    End Sub
    ''' <summary>The program's version text (as 005's modErrorHandling gives it).</summary>
    Public Function fncAppVersion() As String
        fncAppVersion = String.Format("{0}", My.Application.Info.Version.ToString)
    End Function

End Module
