''' <summary>
''' On load, the form moves itself to the bottom-right corner of the screen's working area.
''' </summary>
Public Class frmProgressDialog

    Private Sub frmProgressDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub

End Class
