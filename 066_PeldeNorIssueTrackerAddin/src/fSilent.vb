' Taken from the team edition's add-in (075 fSilent.vb): the start-up window, its timers and the
' listener on the pipe PeldeNor.TIT.
Imports System.Threading
Imports Outlook = Microsoft.Office.Interop.Outlook
Public Class fSilent

    Dim nTimes As Long

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub

    Private Sub timerSplash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerStartup.Tick
        ' Turned off first so startup runs only once.
        timerStartup.Enabled = False
        subMain()
    End Sub

    ''' <summary>
    ''' pipeName and owner must be set before the thread starts. The background thread does not keep
    ''' the process alive.
    ''' </summary>
    Private Sub fSilent_Load(sender As Object, e As EventArgs) Handles MyBase.Load

10:     On Error GoTo L0

        Dim objThread As Thread
        Dim objThreadStart As ThreadStart

20:     Dim strInfo As String = ""

30:     strInfo = String.Format("Version {0}", My.Application.Info.Version.ToString)

40:     strInfo = strInfo & vbNewLine & My.Application.Info.ProductName
50:     strInfo = strInfo & vbNewLine & My.Application.Info.Copyright

60:     lblInfo.Text = strInfo

70:     PipeServer.pipeName = "PeldeNor.TIT"
80:     PipeServer.owner = Me
90:     objThreadStart = New ThreadStart(AddressOf PipeServer.createPipeServer)
100:    objThread = New Thread(objThreadStart)
110:    objThread.SetApartmentState(ApartmentState.STA)
120:    objThread.IsBackground = True
130:    objThread.Start()

140:    Exit Sub

L0:
150:    subGlobalErrorHandler(Err, Erl, "Main.frmSilentClient_Load", "")
    End Sub

    ''' <summary>
    ''' Runs StartTITMonitoringProcess once every 60 ticks, which is hourly at the 60000 ms
    ''' interval. Errors here are ignored.
    ''' </summary>
    Private Sub timerDueDateLapsedCheck_Tick(sender As Object, e As EventArgs) Handles timerDueDateLapsedCheck.Tick

10:     On Error Resume Next

20:     Dim nTimesToExecute As Integer = 60

30:     If nTimes = 0 Then nTimes = 1

40:     If nTimes = nTimesToExecute Then
50:         StartTITMonitoringProcess()
60:         nTimes = 0
70:     Else
80:         nTimes = nTimes + 1
90:     End If

100:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Settings are re-read on every call. When all six notify options are 0, the timer is switched
    ''' off; otherwise the process program runs its due-date, respond-date and SLA checks.
    ''' </summary>
    Public Function StartTITMonitoringProcess() As Boolean

10:     On Error GoTo L0

20:     objTeamSettings.ReadSettingsFromLocalCache()

30:     If objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed = 0 And objTeamSettings.intNotifyTechniciansOnRespondDateLapsed = 0 And objTeamSettings.intNotifyStakeHoldersOnDueDateLapsed = 0 And objTeamSettings.intNotifyStakeHoldersOnRespondDateLapse = 0 And objTeamSettings.intNotifySupervisorsOnSLABreachDueDate = 0 And objTeamSettings.intNotifySupervisorsOnSLABreachRespondDate = 0 Then

40:         timerDueDateLapsedCheck.Enabled = False

50:         Return False

60:     Else

90:         Dim strParam As String = "DoDueDateLapsedCheck"

100:        subExecute("PeldeNor.IssueTrackerProcess", strParam)

110:        Return True

120:    End If

        Exit Function

L0:
130:    subGlobalErrorHandler(Err, Erl, "fSilent.StartTITMonitoringProcess", "")

    End Function

    Private Sub timerUpdateCheck_Tick(sender As Object, e As EventArgs) Handles timerUpdateCheck.Tick
        timerUpdateCheck.Enabled = False
        subCheckUpgrade(True)
    End Sub

    Private Sub timerDraftMonitor_Tick(sender As Object, e As EventArgs) Handles timerDraftMonitor.Tick
        timerDraftMonitor.Enabled = False
        deletemailWithEntryID()
    End Sub

    ''' <summary>Deletes the unsent reply drafts InspectorClose queued in dicDraftMailsToDelete.</summary>
    Private Sub deletemailWithEntryID()

30:     Dim strEntryID As String
        Dim strStoreID As String
        Dim objMailItem As Outlook.MailItem = Nothing

40:     On Error GoTo L0

50:     If dicDraftMailsToDelete.Count > 0 Then
            ' One failed lookup or delete does not stop the loop; the queue is still cleared.
            On Error Resume Next

60:         strStoreID = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts).StoreID

70:         If strStoreID <> "" Then

80:             For Each strEntryID In dicDraftMailsToDelete.Keys
90:                 objMailItem = ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID)
100:                If Not objMailItem Is Nothing Then
110:                    objMailItem.Delete()
120:                End If
                    ReleaseCOM(objMailItem)

130:                objMailItem = Nothing

140:            Next

150:            dicDraftMailsToDelete.Clear()
160:        End If

170:    End If
180:    Exit Sub

L0:
190:    subGlobalErrorHandler(Err, Erl, "fSilentClient.deletemailWithEntryID", "")
    End Sub

End Class
