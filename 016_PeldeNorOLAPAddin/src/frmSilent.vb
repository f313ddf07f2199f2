Imports PeldeNor.OLAP.Helper

Public Class frmSilent

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)

    End Sub
    Private Sub timerSplash_Tick(sender As System.Object, e As System.EventArgs) Handles timerStartup.Tick
        ' The timer is disabled before subMain is called, so the handler runs only once even if
        ' subMain outlasts the interval.
        timerStartup.Enabled = False
        Call subMain(False)
    End Sub

    Private Sub frmSilent_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo errHandler
20:     Dim tmp As String = ""
30:     tmp = String.Format("Version {0}", My.Application.Info.Version.ToString)
40:     tmp = tmp & ControlChars.CrLf & My.Application.Info.ProductName
50:     tmp = tmp & ControlChars.CrLf & My.Application.Info.Copyright

60:     Me.lblInfo.Text = tmp

70:     PipeServer.pipeName = "PeldeNor.OSO"
80:     PipeServer.owner = Me
90:     Dim ts As New System.Threading.ThreadStart(AddressOf PipeServer.createPipeServer)
100:    Dim t = New System.Threading.Thread(ts)
110:    t.SetApartmentState(Threading.ApartmentState.STA)
120:    t.IsBackground = True
130:    t.Start()
140:    Exit Sub
' Erl returns the last numbered label reached, so the global handler can report which step failed.
errHandler:
150:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.frmSilentClient_Load", "")
    End Sub

    Private Sub LinkLabelWwwpeldenorcom_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelWwwpeldenorcom.LinkClicked
        mFileHandling.ExecuteShell("http://www.vendor.example")
    End Sub
End Class
