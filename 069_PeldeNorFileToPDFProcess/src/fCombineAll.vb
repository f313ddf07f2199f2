''' <summary>Combine (action 4): one merged PDF, or a PDF portfolio with the files embedded.</summary>
Public Class fCombineAll

    Private Sub fCombineAll_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        optMerge.Checked = True
    End Sub

End Class
