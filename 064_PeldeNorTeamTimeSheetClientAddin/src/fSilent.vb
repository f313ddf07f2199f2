' Copied from the database twin (086), as 086 took it from 038: the hidden start-up window that listens on PeldeNor.TTSC.
Imports PeldeNor.TeamTimeSheetCommonSP

Public Class fSilent
    ''' <summary>
    ''' The ampersand is doubled so the label shows it instead of taking it as a mnemonic.
    ''' </summary>
    Private Sub fSilent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo err_Handler
20:     Dim msgText As String = ""

30:     msgText = String.Format("Version {0}", My.Application.Info.Version.ToString)
40:     msgText &= vbNewLine & Replace(My.Application.Info.ProductName, "&", "&&")
50:     msgText &= vbNewLine & My.Application.Info.Copyright
60:     Me.lblInfo.Text = msgText

70:     PipeServer.pipeName = "PeldeNor.TTSC"
80:     PipeServer.owner = Me
90:     Dim serverDelegate As New System.Threading.ThreadStart(AddressOf PipeServer.createPipeServer)
        ' Background thread so the listener never keeps the process alive.
        Dim serverThread As System.Threading.Thread
100:    serverThread = New System.Threading.Thread(serverDelegate)
110:    serverThread.SetApartmentState(Threading.ApartmentState.STA)
120:    serverThread.IsBackground = True
130:    serverThread.Start()

140:    Exit Sub
' Erl reports the numbered line that failed, so the numeric labels must stay.
err_Handler:
150:    subGlobalErrorHandler(Err, Erl, "Main.frmSilentClient_Load", "")
    End Sub

    ''' <summary>
    ''' Disabled first so subMain runs once per tick.
    ''' </summary>
    Private Sub timerSplash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerStartup.Tick
        'stop the splash screen timer.
        timerStartup.Enabled = False

        'open the silent client functionality.
        mMain.subMain()
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent so Width and Height hold the designed size, placing the
        ' form in the bottom-right corner of the working area, clear of the taskbar.
        SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub

    Private Sub LinkLabelWwwpeldenorcom_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelWwwpeldenorcom.LinkClicked
        ExecuteShell("http://www.timesheetvendor.example")
    End Sub
End Class
