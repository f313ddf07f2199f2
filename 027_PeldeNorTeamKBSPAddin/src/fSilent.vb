''' <summary>
''' The add-in's hidden start-up window (as the KB add-ins 013 and 058 have it): its timers run
''' the add-in's start (mMain.subMain) once Outlook has settled, and the update check.
''' </summary>
Public Class fSilent
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents timerStartup As System.Windows.Forms.Timer
    Friend WithEvents timerUpdateCheck As System.Windows.Forms.Timer

    Public Sub New()
        components = New System.ComponentModel.Container()
        timerStartup = New System.Windows.Forms.Timer(components) With {.Interval = 4000}
        timerUpdateCheck = New System.Windows.Forms.Timer(components) With {.Interval = 25000}
        Me.Text = PRODUCTNAME
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.Size = New Size(456, 112)
        Me.Opacity = 0
        'position at downright of screen
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub

    ''' <summary>The timers go with the form: none fires once the add-in has ended.</summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>Starts the listener on the pipe the client (019) answers on; its messages run on this form's thread.</summary>
    Private Sub fSilent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objThread As System.Threading.Thread
10:     On Error GoTo L0
20:     PipeServer.pipeName = "PeldeNor.TIT"
30:     PipeServer.owner = Me
40:     objThread = New System.Threading.Thread(AddressOf PipeServer.createPipeServer)
50:     objThread.IsBackground = True
60:     objThread.Start()
        Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl(), "fSilent.fSilent_Load", "")
    End Sub

    Private Sub timerStartup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerStartup.Tick
        ' Disabled first so the tick runs once and a slow run is not re-entered.
        timerStartup.Enabled = False
        mMain.subMain()
    End Sub

    Private Sub timerUpdateCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerUpdateCheck.Tick
        timerUpdateCheck.Enabled = False
        subCheckUpgrade(True)
    End Sub

End Class
