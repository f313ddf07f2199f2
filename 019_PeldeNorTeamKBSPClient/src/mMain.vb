''' <summary>
''' Start of the team KB client: the add-in (027) runs it with "mode|user|e-mail|…" (spaces sent
''' as "*", values EncodeValue'd); the team settings are read from the settings list, then the
''' mode's window opens. The search window is the client's part held here.
''' </summary>
Public Module mMain

    <STAThread>
    Public Sub Main()
10:     On Error GoTo L0
        Dim af() As String
        Dim strCommand As String

20:     strCommand = Trim(Replace(Command(), "*", " "))
30:     If strCommand = "" Then
40:         MsgBox("This application is designed to be executed from Outlook!", vbCritical, "Team Knowledgebase SP")
50:         Exit Sub
60:     End If

70:     Application.EnableVisualStyles()
80:     af = Split(strCommand, "|")
90:     If UBound(af) >= 2 Then
100:        OutlookCurrentUserName = DecodeValue(af(1))
110:        OutlookCurrentUserEmail = DecodeValue(af(2))
120:    End If

130:    objMySettings = New cMySettings
140:    objMySettings.ReadSettings()
150:    objTeamSettings = New cTeamSettings
160:    objUISettings = New cUISettings
170:    ShareSettingsWithTeamHelper()
180:    blnValidSession = objTeamSettings.ReadSettingsData()
190:    If Not blnValidSession Then
200:        subSendMessage(LANG_UNEXPECTED_ERROR_SYNC)
210:        Exit Sub
220:    End If

230:    Select Case CInt(Val(af(0)))
            Case eAddInModes.SearchForSharePointTickets
240:            Dim fSearch As New frmSearch
250:            fSearch.ShowDialog()
260:    End Select
        Exit Sub
L0:
270:    subGlobalErrorHandler(Err, Erl, "Client.Main", strCommand)
    End Sub

    ''' <summary>Opens the KB of that ID from the list in use as a draft in Outlook for editing.</summary>
    Public Sub subEditTicket(ByVal intKBID As Integer)
10:     On Error GoTo L0
        Dim objKB As New cKB
20:     objKB.ID = intKBID
30:     objKB.GetEditedPostItemKBFromSharePoint()
        Exit Sub
L0:
40:     subGlobalErrorHandler(Err, Erl, "Client.subEditTicket", CStr(intKBID))
    End Sub

End Module
