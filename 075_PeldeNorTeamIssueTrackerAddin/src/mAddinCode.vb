Imports System.IO
Imports System.IO.Pipes
Imports System.Runtime.CompilerServices
Imports PeldeNor.TeamIssueTrackerHelper

' Members the add-in's files call and the first commit holds nowhere: the setting values of "My
' Preferences", the pipe listener and its messages, the popup, the upgrade check, the about box and
' the KB and ticket commands that hand on to the client (036).

''' <summary>intMoveProcessedEmailsTo: 0 none, 1 a subfolder, 2 the chosen folder (049 mCommonCodes).</summary>
Public Enum enumMoveProcessedEmailsTo
    None = 0
    Subfolder = 1
    OwnFolder = 2
End Enum

''' <summary>Explorer/InspectorRibbonPlacement: 0 first (before TabMail), 1 last.</summary>
Public Enum enumRibbonPlacement
    First = 0
    Last = 1
End Enum

''' <summary>intDueDateSchedule / intResponseDateSchedule: 0 now, 1 days ahead, 2 none (049 GetDueDateAsPerPersonalChoice).</summary>
Public Enum enumDueDateSchedule
    CurrentTime = 0
    Schedule = 1
    None = 2
End Enum

''' <summary>intShowDurationInReportIn: 0 days, 1 hours, 2 minutes (049 cSearchData).</summary>
Public Enum enumShowDurationInReportIn
    Days = 0
    Hours = 1
    Minutes = 2
End Enum

Public Module mAddinFunctions

    ''' <summary>The add-in's version, e.g. "1.0.0.0".</summary>
    Public Function fncAppVersion() As String
        fncAppVersion = String.Format("{0}", My.Application.Info.Version.ToString)
    End Function

    ''' <summary>
    ''' The values of a parent-child list for the child combo of a custom field. The stored child
    ''' list holds no link per parent value, so every value is listed; strCurrentValue is selected
    ''' when it is one of them.
    ''' </summary>
    <Extension()>
    Public Sub ToListbox(ByVal objList As cParentChildList, ByRef LB As ListBox, ByVal strCurrentValue As String)
10:     On Error GoTo L0
20:     For Each strValue As String In objList.dicList.Values
30:         LB.Items.Add(strValue)
40:     Next
50:     If strCurrentValue <> "" AndAlso LB.Items.Contains(strCurrentValue) Then LB.SelectedItem = strCurrentValue
60:     Exit Sub
L0:
70:     Call subGlobalErrorHandler(Err, Erl, "mAddinFunctions.ToListbox", "")
    End Sub

    ''' <summary>"Ongoing issue #12" in red, "Resolved issue #12" in green, or "Ongoing issue - New" for a ticket not raised yet.</summary>
    Public Sub SetTicketIDLabel(ByRef lblLabel As Label, ByVal TicketID As Integer, ByVal blnCompleted As Boolean)
10:     On Error GoTo L0
20:     If TicketID > 0 Then
30:         If blnCompleted = False Then
40:             lblLabel.Text = LANG_ONGOING_ISSUE & " #" & TicketID
50:             lblLabel.ForeColor = Color.Red
60:         Else
70:             lblLabel.Text = LANG_RESOLVED_ISSUE & " #" & TicketID
80:             lblLabel.ForeColor = Color.Green
90:         End If
100:    Else
110:        lblLabel.Text = LANG_ONGOING_ISSUE & " - " & LANG_NEW
120:        lblLabel.ForeColor = Color.Red
130:    End If
140:    lblLabel.Tag = TicketID
150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "mAddinFunctions.SetTicketIDLabel", "")
    End Sub

    ''' <summary>Lower-case letters and digits, e.g. for a unique name of an inline image.</summary>
    Public Function GenerateRandomString(ByVal intLength As Integer) As String
        Const CHARS As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        Dim sb As New System.Text.StringBuilder
        Dim rnd As New Random(Guid.NewGuid.GetHashCode)
        For i As Integer = 1 To intLength
            sb.Append(CHARS(rnd.Next(CHARS.Length)))
        Next
        Return sb.ToString
    End Function

    ''' <summary>A contact field by its Outlook name (e.g. "CompanyName", "Department"); "" when unknown.</summary>
    <Extension()>
    Public Function GetContactFieldValue(ByVal objContact As cContact, ByVal strFieldName As String) As Object
        Dim objField As Reflection.FieldInfo = GetType(cContact).GetField(strFieldName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
        If objField Is Nothing Then Return ""
        Return fncNZ(objField.GetValue(objContact), VariantType.String)
    End Function
End Module

''' <summary>The add-in's notices: a popup at the bottom right of the screen, unless the user hid them.</summary>
Public Module mPipes

    Public fPopupMessage As frmPopupMessage

    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "Team Issue Tracker")
10:     On Error GoTo PROC_ERR
30:     If fPopupMessage Is Nothing OrElse fPopupMessage.IsDisposed Then fPopupMessage = New frmPopupMessage
40:     fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
50:     Exit Sub
PROC_ERR:
60:     Call subGlobalErrorHandler(Err, Erl, "mPipes.PopupMessage", "")
    End Sub
End Module

''' <summary>
''' The add-in's listener on the named pipe "PeldeNor.TIT": each line the client, admin or OLAP
''' manager writes (049 mCommonCodes.subSendMessage, ended with "|") is handed to
''' mMain.InterProcessMessages on the thread of the owner form (fSilent).
''' </summary>
Public Class PipeServer
    Public Shared pipeName As String = "PeldeNor.TIT"
    Public Shared owner As Form

    ''' <summary>Serves one writer after another until the process ends (a background thread).</summary>
    Public Shared Sub createPipeServer()
        Do
            Try
                Using pipe As New NamedPipeServerStream(pipeName, PipeDirection.In, 1, PipeTransmissionMode.Byte)
                    pipe.WaitForConnection()
                    Using sr As New StreamReader(pipe)
                        Dim strLine As String = sr.ReadLine()
                        While strLine IsNot Nothing
                            DeliverMessage(strLine)
                            strLine = sr.ReadLine()
                        End While
                    End Using
                End Using
            Catch ex As Exception
                If TypeOf ex Is PlatformNotSupportedException OrElse TypeOf ex Is NotImplementedException Then Exit Do
                Threading.Thread.Sleep(500)
            End Try
        Loop
    End Sub

    Public Shared Sub DeliverMessage(ByVal strMessage As String)
        If owner IsNot Nothing AndAlso owner.IsHandleCreated Then
            owner.Invoke(New Action(Of String)(AddressOf mMain.InterProcessMessages), strMessage)
        Else
            mMain.InterProcessMessages(strMessage)
        End If
    End Sub
End Class

Partial Public Module mMain

    ''' <summary>The last message the pipe brought (without the closing "|").</summary>
    Public strLastPipeMessage As String = ""

    ''' <summary>
    ''' One line from a program (the closing "|" dropped):
    '''  9100…9900 followed by an ID: the client or process changed a ticket or KB in SharePoint
    '''    (9100 new, 9200 updated, 9300 resolved, 9400 comment, 9500 KB, 9600 reopened, 9700
    '''    rejected, 9900 gone); a comment, a new KB and a ticket no longer in its list are told to
    '''    the user, and the ribbon is refreshed.
    '''  another number (1 the client synced or saved the team settings, 555 the admin saved lists
    '''    or fields, 0 the admin saved the SLAs): the local cache of the team settings is read
    '''    again, with the ribbon and the due-date check.
    '''  any other text: a notice for the user.
    ''' </summary>
    Public Sub InterProcessMessages(ByVal iMsg As String)
10:     On Error GoTo Error_Handler
20:     iMsg = Trim(iMsg)
30:     If iMsg.EndsWith("|") Then iMsg = Left(iMsg, Len(iMsg) - 1)
40:     strLastPipeMessage = iMsg
50:     If iMsg = "" Then Exit Sub
60:     If Len(iMsg) > 4 AndAlso IsNumeric(iMsg) AndAlso Left(iMsg, 1) = "9" AndAlso Mid(iMsg, 3, 2) = "00" Then
70:         Dim strID As String = Mid(iMsg, 5)
80:         Select Case Left(iMsg, 4)
                Case "9400"
90:                 PopupMessage(Replace(LANG_NEW_COMMENT_ADDED_TO_TICKET_IN_SP, "[ID]", strID), PRODUCTNAME)
100:            Case "9500"
110:                PopupMessage(Replace(LANG_NEW_KB_PUBLISHED_IN_SP, "[ID]", strID), PRODUCTNAME)
120:            Case "9900"
130:                PopupMessage(Replace(LANG_TICKET_NO_LONGER_EXISTS_IN_SP, "[ID]", strID), PRODUCTNAME)
140:        End Select
150:        RefreshRibbonControls()
160:    ElseIf IsNumeric(iMsg) Then
170:        If objTeamSettings Is Nothing Then objTeamSettings = New cTeamSettings
180:        objTeamSettings.ReadSettingsFromLocalCache()
190:        RefreshRibbonControls()
200:        ReloadBreachCheck()
210:    Else
220:        PopupMessage(iMsg, PRODUCTNAME)
230:    End If
240:    Exit Sub
Error_Handler:
250:    subGlobalErrorHandler(Err, Erl, "Main.InterProcessMessages", iMsg)
    End Sub

    ''' <summary>Opens a KB article by its ID (frmOpenKBID hands it to the client).</summary>
    Public Sub EditKBArticleInOutlook()
10:     On Error GoTo ErrHandler
20:     Dim objForm As New frmOpenKBID
30:     objForm.ShowDialog()
40:     objForm.Dispose()
50:     Exit Sub
ErrHandler:
60:     subGlobalErrorHandler(Err, Erl, "Addin.EditKBArticleInOutlook", "")
    End Sub

    ''' <summary>Opens a ticket by its ID for editing (frmOpenTicketID hands it to the client).</summary>
    Public Sub EditTicketInOutlook()
10:     On Error GoTo ErrHandler
20:     Dim objForm As New frmOpenTicketID
30:     objForm.TicketOpenAdd = enTicketOpenAdd.OpenTicketToEdit
40:     objForm.ShowDialog()
50:     objForm.Dispose()
60:     Exit Sub
ErrHandler:
70:     subGlobalErrorHandler(Err, Erl, "Addin.EditTicketInOutlook", "")
    End Sub

    ''' <summary>True when a KB list is set; else the user is told where to set it.</summary>
    Private Function KBListConfigured() As Boolean
10:     If objTeamSettings.KBListSiteURL <> "" Then Return True
20:     If Not AdminMode() Then
30:         PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, TOOLBARNAME)
40:     Else
50:         PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, TOOLBARNAME)
60:     End If
70:     Return False
    End Function

    ''' <summary>A new, empty KB draft post (IPM.POST.TIT.KB) in the KB draft folder, shown for editing.</summary>
    Public Sub CreateNewEmptySharePointKB()
10:     On Error GoTo ErrHandler
20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub
30:     If Not KBListConfigured() Then Exit Sub
40:     Dim ParentFolder As Outlook.MAPIFolder = GetTITDraftFolder(eDraftFolder.KB)
50:     If ParentFolder IsNot Nothing Then
60:         Dim KBPostItem As Outlook.PostItem = ParentFolder.Items.Add(TIT_KB_MESSAGE_CLASSS)
70:         KBPostItem.HTMLBody = ""
80:         KBPostItem.Save()
90:         KBPostItem.Display()
100:    End If
110:    Exit Sub
ErrHandler:
120:    subGlobalErrorHandler(Err, Erl, "mMain.CreateNewEmptySharePointKB", "")
    End Sub

    ''' <summary>A KB draft post from the selected mail: its subject, body and inline images.</summary>
    Public Sub ConvertEmailToSharePointKB(ByVal blnExplorer As Boolean)
10:     On Error GoTo ErrHandler
20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub
30:     If Not KBListConfigured() Then Exit Sub
40:     Dim OutlookItem As Object = mOutlookCode.GetSelectedOutlookItem(blnExplorer, False)
50:     If OutlookItem Is Nothing OrElse Not IsMailItem(OutlookItem) Then Exit Sub
60:     Dim ParentFolder As Outlook.MAPIFolder = GetTITDraftFolder(eDraftFolder.KB)
70:     If ParentFolder Is Nothing Then Exit Sub
80:     Dim KBPostItem As Outlook.PostItem = ParentFolder.Items.Add(TIT_KB_MESSAGE_CLASSS)
90:     KBPostItem.Subject = OutlookItem.Subject
100:    Dim blnChanged As Boolean
110:    CopyHTMLCIDImagesFromItemToItem(OutlookItem, KBPostItem, True, typHTMLBodyCopy.copyBOF, "", False, "", "", blnChanged)
120:    KBPostItem.Save()
130:    KBPostItem.Display()
140:    Exit Sub
ErrHandler:
150:    subGlobalErrorHandler(Err, Erl, "mMain.ConvertEmailToSharePointKB", "")
    End Sub

    ''' <summary>
    ''' Publishes a KB draft: the draft is saved and the client is started in CreateKBFromOutlook
    ''' mode (7) with its store and entry IDs in fields 3 and 4.
    ''' </summary>
    Public Sub CreateKBSharePoint(ByRef ouiKBDraftPostItem As Outlook.PostItem)
10:     On Error GoTo ErrHandler
20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub
30:     If Not KBListConfigured() Then Exit Sub
40:     If ouiKBDraftPostItem Is Nothing Then Exit Sub
50:     If Not ouiKBDraftPostItem.Saved Or ouiKBDraftPostItem.EntryID = "" Then ouiKBDraftPostItem.Save()
60:     Dim strStoreID As String = ouiKBDraftPostItem.Parent.StoreID
70:     Dim strEntryID As String = ouiKBDraftPostItem.EntryID
80:     If strStoreID <> "" And strEntryID <> "" Then
90:         Dim strCommand As String = CStr(7) & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & strStoreID & "|" & strEntryID & "|"
100:        subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))
110:    End If
120:    Exit Sub
ErrHandler:
130:    subGlobalErrorHandler(Err, Erl, "mMain.CreateKBSharePoint", "")
    End Sub

    ''' <summary>Deletes a KB article from the KB list: client mode 6 with the ID in field 8.</summary>
    Public Sub DeleteKBFromSharePointList(ByVal KBId As Integer)
10:     On Error GoTo ErrHandler
20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub
30:     If Not KBListConfigured() Then Exit Sub
40:     If KBId > 0 Then
50:         Dim strCommand As String = CStr(6) & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|||||||" & KBId & "|"
60:         subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))
70:     End If
80:     Exit Sub
ErrHandler:
90:     subGlobalErrorHandler(Err, Erl, "mMain.DeleteKBFromSharePointList", "")
    End Sub

    ''' <summary>
    ''' Raises (or updates) the ticket of a ticket draft post in the list of strKey: client mode
    ''' CreateTicketFromDraft (9), fields 3-6 the post's and the source mail's store and entry IDs,
    ''' 7 the list key, 8-10 direct mode, send alert and instant alert.
    ''' </summary>
    Public Sub RaiseNewTicketInSharePointFromOutlookEmail(ByVal strKey As String, ByRef ouiTicketPostItem As Outlook.PostItem, ByVal strMailStoreID As String, ByVal strMailEntryID As String, Optional ByVal blnDirectMode As Boolean = False, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstantAlert As Boolean = False)
10:     On Error GoTo ErrHandler
20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub
30:     If objTeamSettings.GetCommonConfigureListFromKey(strKey) Is Nothing Then
40:         If Not AdminMode() Then
50:             PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN, TOOLBARNAME)
60:         Else
70:             PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, TOOLBARNAME)
80:         End If
90:         Exit Sub
100:    End If
110:    If ouiTicketPostItem Is Nothing Then Exit Sub
120:    If Not ouiTicketPostItem.Saved Or ouiTicketPostItem.EntryID = "" Then ouiTicketPostItem.Save()
130:    Dim strCommand As String = CStr(9) & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & ouiTicketPostItem.Parent.StoreID & "|" & ouiTicketPostItem.EntryID & "|" & strMailStoreID & "|" & strMailEntryID & "|" & EncodeValue(strKey) & "|" & blnDirectMode & "|" & blnSendAlert & "|" & blnInstantAlert & "|"
140:    subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))
150:    Exit Sub
ErrHandler:
160:    subGlobalErrorHandler(Err, Erl, "mMain.RaiseNewTicketInSharePointFromOutlookEmail", "")
    End Sub
End Module

''' <summary>
''' The check for a newer add-in: the team setting intUpgradeChoice 0 checks nothing, 1 the
''' vendor's site (not reachable from here: reported when asked), 2 a network folder whose setup
''' program (TeamIssueTracker*Setup*.exe) carries the version that is compared with this one.
''' </summary>
Public Module mUpgrade

    Public Sub subCheckUpgrade(Optional ByVal blnSilent As Boolean = True)
10:     On Error GoTo L2
20:     If objTeamSettings Is Nothing Then Exit Sub
30:     Select Case objTeamSettings.intUpgradeChoice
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
150:            Dim strSetupVersion As String = FileVersionInfo.GetVersionInfo(strSetup).FileVersion & ""
160:            Dim verSetup As Version = Nothing
170:            If Version.TryParse(strSetupVersion, verSetup) AndAlso verSetup > My.Application.Info.Version Then
180:                If blnSilent And objTeamSettings.intUpgradeDisplayMessage = 0 Then Exit Sub
190:                If MsgBox("A new version " & strSetupVersion & " of the add-in is available (this is " & fncAppVersion() & ")." & vbCrLf & "Install it now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, TOOLBARNAME) = MsgBoxResult.Yes Then
200:                    ExecuteShell(strSetup)
210:                End If
220:            ElseIf Not blnSilent Then
230:                MsgBox("You have the latest version (" & fncAppVersion() & ").", MsgBoxStyle.Information, TOOLBARNAME)
240:            End If
250:        Case 1
260:            If Not blnSilent Then MsgBox("The update site cannot be reached.", MsgBoxStyle.Exclamation, TOOLBARNAME)
270:        Case Else
280:            If Not blnSilent Then MsgBox("Automatic upgrade is not configured in the team settings.", MsgBoxStyle.Information, TOOLBARNAME)
290:    End Select
300:    Exit Sub
L2:
310:    subGlobalErrorHandler(Err, Erl, "Upgrade.CheckUpgrade", "")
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
            .Text = PRODUCTNAME & vbCrLf & "Version " & fncAppVersion() & vbCrLf & My.Application.Info.Copyright}
        Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(273, 95)}
        Me.Controls.Add(lblInfo)
        Me.Controls.Add(cmdOK)
        Me.AcceptButton = cmdOK
    End Sub
End Class
