''' <summary>
''' Members of frmSearch that its pieces use and no piece declares: the list's progress bar, and the
''' form that the filter class f reads the duration box from.
''' </summary>
Partial Public Class frmSearch

    Friend WithEvents lv_ProgressBar As New System.Windows.Forms.ProgressBar With {.Visible = False, .Name = "lv_ProgressBar"}

    Partial Friend NotInheritable Class f
        Public an As frmSearch
    End Class

End Class
