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
