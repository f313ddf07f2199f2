Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO

' Types and helpers the add-in's files use and the first commit holds nowhere, written from their
' callers: the personal options (fSettings), the form-region layouts, the reply tracking switches,
' the ticket durations of the form region, the folder picker and the update check.

''' <summary>A yes/no option of fSettings as the team cache stores it.</summary>
Public Enum ENUM_SETTINGS_YesNo
    enum_NO = 0
End Enum

''' <summary>Where processed mails go (the numbers 005's MoveProcessedItem reads: 1 subfolder, 2 own folder).</summary>
Public Enum ENUM_SETTINGS_MoveMailsToFolder
    enum_NONE = 0
    enum_SUBFOLDER_OF_PARENT_FOLDER = 1
    enum_OWN_FOLDER = 2
End Enum

''' <summary>The default due or response date of a new ticket (005 GetDueDateAsPerPersonalChoice: 0 now, 1 days ahead, 2 empty).</summary>
Public Enum ENUM_SETTINGS_DueDateSchedule
    enum_CURRENT_TIME = 0
    enum_SCHEDULE = 1
    enum_NONE = 2
End Enum

''' <summary>The unit of durations in reports (005 eShowDurationInReportIn: 0 days, 1 hours).</summary>
Public Enum ENUM_SETTINGS_DURATION_IN
    enum_DAYS = 0
    enum_HOURS = 1
    enum_MINUTES = 2
End Enum

''' <summary>The form regions' layouts: the ADX inspector layouts 4 (in the inspector) and 3 (its own pane).</summary>
Public Enum eCFLayout
    MDI = 3
    Inspector = 4
End Enum

''' <summary>The KB form's placement buttons, in the layouts setKBFormLayOut understands.</summary>
Public Enum eUILayout
    PlaceLeft = eCFLayout.Inspector
    PlaceRight = eCFLayout.MDI
End Enum

''' <summary>The team settings TrackIncomingReplies/TrackOutgoingReplies (0 off, 1 on).</summary>
Public Enum eEmailTrackingIncoming
    Disabled = 0
    Enabled = 1
End Enum

Public Enum eEmailTrackingOutgoing
    Disabled = 0
    Enabled = 1
End Enum

''' <summary>The durations the ticket form region shows (adxTicketForm.4).</summary>
Public Enum CaseDURATION
    RESPONSE_DURATION
    RESOLUTION_DURATION
    OPEN_DURATION
    RAISE_DURATION
    BREACH_DURATION
End Enum

Public Module mAddinHelpers

    ''' <summary>The separator of the command lines the add-in gives the programs.</summary>
    Public Const strDelimeter As String = "|"

    ''' <summary>
    ''' The span between two dates as days, hours and minutes (005 fncDurationBetweenTwoDates), "0"
    ''' when there is none. While the ticket is open, a missing end (no first response yet) counts
    ''' up to now; a breach counts only past a set due date.
    ''' </summary>
    Public Function fncDurationBetweenTwoDatesDays(ByVal enDuration As CaseDURATION, ByVal dtStart As Date, ByVal dtEnd As Date, ByVal blnResolved As Boolean) As String
10:     On Error GoTo L1
20:     If enDuration = CaseDURATION.BREACH_DURATION And (dtStart.Year < 1950 Or dtStart.Year >= 4501) Then Return "0"
30:     Dim varDuration As Object = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Days, Not blnResolved)
40:     If varDuration Is Nothing OrElse CStr(varDuration) = "" Then Return "0"
50:     Return CStr(varDuration)
L1:
60:     Call subGlobalErrorHandler(Err, Erl(), "AddinHelpers.fncDurationBetweenTwoDatesDays", "")
        Return "0"
    End Function

    ''' <summary>
    ''' The reply with the ticket's body below (005 mReplyToTickets), with the given reply header
    ''' placed at the top of the body. Returns what the library returns (the moved item or Nothing).
    ''' </summary>
    Public Function SetEmailWithTicketBodyFromID(ByRef objEmail As Object, ByVal TicketID As Integer, Optional ByVal strHeaderHTML As String = "") As Object
10:     On Error GoTo L1
20:     Dim objReturned As Object = mReplyToTickets.SetEmailWithTicketBodyFromID(objEmail, TicketID)
30:     If strHeaderHTML <> "" Then
40:         Dim objTarget As Object = If(objReturned, objEmail)
50:         Dim strBody As String = CStr(objTarget.HTMLBody & "")
60:         Dim intBody As Integer = InStr(1, strBody, "<body", CompareMethod.Text)
70:         If intBody > 0 Then intBody = InStr(intBody, strBody, ">")
80:         objTarget.HTMLBody = Left(strBody, intBody) & strHeaderHTML & Mid(strBody, intBody + 1)
90:     End If
100:    Return objReturned
L1:
110:    Call subGlobalErrorHandler(Err, Erl(), "AddinHelpers.SetEmailWithTicketBodyFromID", "")
        Return Nothing
    End Function

    ''' <summary>Shows the form as a dialog in front of Outlook.</summary>
    Public Function ShowFormModal(ByVal frm As Form) As DialogResult
10:     On Error GoTo L1
20:     frm.StartPosition = FormStartPosition.CenterScreen
30:     frm.TopMost = True
40:     Return frm.ShowDialog()
L1:
50:     Call subGlobalErrorHandler(Err, Erl(), "AddinHelpers.ShowFormModal", "")
        Return DialogResult.Cancel
    End Function

    ''' <summary>Outlook's folder picker; Nothing when the user cancels.</summary>
    Public Function funcPickOutlookFolder(ByRef frmToReactiveate As Object) As Outlook.MAPIFolder
        Dim oufSelected As Outlook.MAPIFolder = Nothing
        On Error Resume Next
        If oua Is Nothing Then Call subGetOutlook()
        oufSelected = ounCurrNameSpace.PickFolder()
        If Not frmToReactiveate Is Nothing Then frmToReactiveate.Focus()
        Err.Clear()
        funcPickOutlookFolder = oufSelected
    End Function

    ''' <summary>The folder's path from its store: "\\Store\Inbox\Sub".</summary>
    Public Function funcGetFullFolderPath(ByRef oufFolder As Outlook.MAPIFolder, ByVal oun As Outlook.NameSpace) As Object
        Dim strFullPath As String
        Dim oufTempFolder As Object
        Dim lstStoreNames As New List(Of String)
        On Error Resume Next
        strFullPath = oufFolder.Name
        For Each oufStore As Outlook.MAPIFolder In oun.Folders
            lstStoreNames.Add(oufStore.Name)
        Next
        oufTempFolder = oufFolder.Parent
        ' The climb ends at a store (a name of the namespace's top folders) or where there is no parent.
        Do While oufTempFolder IsNot Nothing AndAlso TypeOf oufTempFolder Is Outlook.MAPIFolder
            If lstStoreNames.Contains(oufTempFolder.Name) Then
                strFullPath = "\\" & oufTempFolder.Name & "\" & strFullPath
                Exit Do
            End If
            strFullPath = oufTempFolder.Name & "\" & strFullPath
            oufTempFolder = oufTempFolder.Parent
        Loop
        Err.Clear()
        funcGetFullFolderPath = strFullPath
    End Function

    ''' <summary>
    ''' The check for a newer add-in: the team setting intUpgradeChoice 0 checks nothing, 1 the
    ''' vendor's site (not reachable from here: said when asked), 2 a network folder whose setup
    ''' program carries the version compared with this one.
    ''' </summary>
    Public Sub subCheckUpgrade(Optional ByVal blnSilent As Boolean = True)
10:     On Error GoTo L2
20:     If objTeamSettings Is Nothing Then Exit Sub
30:     Select Case CInt(objTeamSettings.intUpgradeChoice)
            Case 2
40:             Dim strFolder As String = Trim(objTeamSettings.strUpgradeFoderPath & "")
50:             Dim strSetup As String = ""
60:             If strFolder <> "" AndAlso Directory.Exists(strFolder) Then
70:                 For Each strFile As String In Directory.GetFiles(strFolder, "*.exe")
80:                     If Path.GetFileName(strFile).ToLower.Contains("setup") Then strSetup = strFile : Exit For
90:                 Next
100:            End If
110:            If strSetup = "" Then
120:                If Not blnSilent Then MsgBox("No setup of the add-in was found in the folder '" & strFolder & "'.", MsgBoxStyle.Exclamation, TOOLBARNAME)
130:                Exit Sub
140:            End If
150:            Dim verSetup As Version = Nothing
160:            If Version.TryParse(FileVersionInfo.GetVersionInfo(strSetup).FileVersion & "", verSetup) AndAlso verSetup > My.Application.Info.Version Then
170:                If blnSilent And CInt(objTeamSettings.intUpgradeDisplayMessage) = 0 Then Exit Sub
180:                If MsgBox("A new version " & verSetup.ToString & " of the add-in is available." & vbCrLf & "Install it now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, TOOLBARNAME) = MsgBoxResult.Yes Then ExecuteShell(strSetup)
190:            ElseIf Not blnSilent Then
200:                MsgBox("You have the latest version (" & My.Application.Info.Version.ToString & ").", MsgBoxStyle.Information, TOOLBARNAME)
210:            End If
220:        Case 1
230:            If Not blnSilent Then MsgBox("The update site cannot be reached.", MsgBoxStyle.Exclamation, TOOLBARNAME)
240:        Case Else
250:            If Not blnSilent Then MsgBox("Automatic upgrade is not configured in the team settings.", MsgBoxStyle.Information, TOOLBARNAME)
260:    End Select
270:    Exit Sub
L2:
280:    subGlobalErrorHandler(Err, Erl, "Upgrade.CheckUpgrade", "")
    End Sub
End Module

''' <summary>The product's addresses (the vendor's site, opened in the browser).</summary>
Public Module mUrl
    Public Sub PurchaseUrl()
        Call ExecuteShell("https://www.issuetracker.example/purchase/")
    End Sub

    Public Sub VideoUrl()
        Call ExecuteShell("https://www.issuetracker.example/video-tutorials/")
    End Sub

    Public Sub ProductUrl()
        Call ExecuteShell("https://www.issuetracker.example/")
    End Sub

    Public Sub KbUrl()
        Call ExecuteShell("https://www.issuetracker.example/kb/")
    End Sub
End Module

''' <summary>The about box: product, version and copyright of the add-in.</summary>
Public Class fAbout
    Inherits Form

    Public Sub New()
        Me.Text = "About " & PRODUCTNAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.ClientSize = New Size(360, 130)
        Dim lblInfo As New Label With {.Location = New Point(12, 12), .Size = New Size(336, 70),
            .Text = PRODUCTNAME & vbCrLf & "Version " & My.Application.Info.Version.ToString & vbCrLf & My.Application.Info.Copyright}
        Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(273, 95)}
        Me.Controls.Add(lblInfo)
        Me.Controls.Add(cmdOK)
        Me.AcceptButton = cmdOK
    End Sub
End Class
