''' <summary>
''' Closes the dialogs a run opens on the test's thread (error reports, message boxes) and keeps
''' their text, so a test sees what the code reported instead of hanging on a modal window.
''' </summary>
Public Class DialogWatcher
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 150}

    Public Sub New()
        m_Timer.Start()
    End Sub

    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal Then Continue For
            Dim sb As New System.Text.StringBuilder(f.GetType.Name & ": ")
            AddTexts(f, sb)
            Seen.Add(sb.ToString)
            Console.WriteLine("[dialog] " & sb.ToString)
            f.DialogResult = DialogResult.Cancel
            f.Close()
        Next
    End Sub

    Private Shared Sub AddTexts(c As Control, sb As System.Text.StringBuilder)
        For Each child As Control In c.Controls
            If TypeOf child Is TextBox Or TypeOf child Is Label Then sb.Append(child.Text).Append(" | ")
            AddTexts(child, sb)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
        m_Timer.Dispose()
    End Sub
End Class
