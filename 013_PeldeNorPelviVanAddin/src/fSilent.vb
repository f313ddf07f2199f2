Imports System.Threading
Imports Microsoft.Office.Interop
Imports PeldeNor.PelviVanHelper
Imports PeldeNor.PelviVanHelper.modErrorHandling
Imports PeldeNor.PelviVanHelper.mOutlookCode

Public Class fSilent

    Private nTimes As Long

    ''' <summary>
    ''' WorkingArea leaves out the taskbar, so the form sits just above it rather than under it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'position at downright of screen
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)

    End Sub

    Private Sub timerSplash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerStartup.Tick
        ' Disabling the timer before calling subMain makes this a one-shot, even if subMain runs
        ' longer than the interval.
        timerStartup.Enabled = False

        mMain.subMain()
    End Sub

    ''' <summary>
    ''' The numbered lines feed Erl(), so the error handler can report which step failed.
    ''' </summary>
    Private Sub fSilent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     Dim strInfo As String = ""

30:     strInfo = String.Format("Version {0}", My.Application.Info.Version.ToString)
40:     strInfo = strInfo & vbCrLf & My.Application.Info.ProductName
50:     strInfo = strInfo & vbCrLf & My.Application.Info.Copyright

60:     lblInfo.Text = strInfo

        'start Pipe Server
70:     PipeServer.pipeName = "PeldeNor.TKB"
80:     PipeServer.owner = Me

90:     Dim pipeThreadStart As New ThreadStart(AddressOf PipeServer.createPipeServer)
100:    Dim pipeThread As New Thread(pipeThreadStart)
110:    pipeThread.SetApartmentState(ApartmentState.STA)
120:    pipeThread.IsBackground = True
130:    pipeThread.Start()


140:    Exit Sub
' Errors raised before the pipe thread starts end up here, and the pipe server is then not
' started.
L0:
150:    subGlobalErrorHandler(Err, Erl(), "Main.frmSilentClient_Load", "")
    End Sub

    ''' <summary>
    ''' Runs once per form lifetime, because the timer is switched off before the check.
    ''' </summary>
    Private Sub timerUpdateCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerUpdateCheck.Tick
        timerUpdateCheck.Enabled = False

        'first check for upgrades
        mUpgrade.subCheckUpgrade(True)
    End Sub

    Private Sub timerDraftMonitor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerDraftMonitor.Tick
        timerDraftMonitor.Enabled = False

        Call deletemailWithEntryID()
    End Sub


    ''' <summary>
    ''' Entry IDs are looked up in the store of the Drafts folder. If that StoreID is empty, the
    ''' dictionary is left untouched for a later run.
    ''' </summary>
    Private Sub deletemailWithEntryID()
10:
20:
30:     Dim mailI As Outlook.MailItem
        mailI = Nothing
        Dim strEntryID As String
        Dim strDeletedItems As String
40:     On Error GoTo L0                                                                       'zet foutafhandeling aan
50:     If (dicDraftMailsToDelete.Count > 0) Then
            ' From here on, errors no longer jump to L0. A failed lookup or delete skips that
            ' item, and the dictionary is still cleared, so failed entries are not retried.
            On Error Resume Next
60:         strDeletedItems = ounCurrNameSpace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts).StoreID
70:         If (strDeletedItems <> "") Then
80:             For Each strEntryID In dicDraftMailsToDelete.Keys
90:                 mailI = ounCurrNameSpace.GetItemFromId(strEntryID, strDeletedItems)
100:                If (mailI Is Nothing = False) Then
110:                    mailI.Delete()
120:
                    End If


                    ' Each item's COM reference is released every pass, whether or not it was
                    ' found or deleted.
                    mRedemption.ReleaseCOM(mailI)
130:                mailI = Nothing
140:
                Next
150:            dicDraftMailsToDelete.Clear()
160:
            End If
170:
        End If
180:    Exit Sub                                                                               'sluit de sub
L0:
190:    subGlobalErrorHandler(Err, Erl(), "fSilentClient.deletemailWithEntryID", "")           'foutafhandeling

    End Sub
End Class
