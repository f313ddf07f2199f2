''' <summary>
''' The add-in's hidden start-up window: AddinStartupComplete shows it and enables timerStartup,
''' whose first tick runs the start-up (mMain.subMain) once Outlook has finished loading. While it
''' is open it listens on the pipe the publisher programs answer on (mPipes.InterProcessMessages).
''' </summary>
Public Class frmSilent

    Sub New()
        InitializeComponent()
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub

    ''' <summary>
    ''' The listener runs on a background thread, so it never keeps Outlook's process alive.
    ''' </summary>
    Private Sub frmSilent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     lblInfo.Text = String.Format("Version {0}", fncAppVersion()) & vbNewLine & PRODUCTNAME
30:     PipeServer.pipeName = PIPE_NAME
40:     PipeServer.owner = Me
50:     Dim t As New System.Threading.Thread(AddressOf PipeServer.createPipeServer)
60:     t.IsBackground = True
70:     t.Start()
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl(), "Main.frmSilent_Load", "")
    End Sub

    ''' <summary>
    ''' Disabled first, so the start-up runs once per enable.
    ''' </summary>
    Private Sub timerStartup_Tick(sender As Object, e As EventArgs) Handles timerStartup.Tick
10:     On Error GoTo L0
20:     timerStartup.Enabled = False
30:     Call subMain()
40:     Me.Visible = False
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl(), "Main.timerStartup_Tick", "")
    End Sub

End Class
