''' <summary>The knowledge-base error dialog called with the error object itself (the statistics viewer's form).</summary>
Partial Public Module mErrorKBDialog
    Public Sub ShowErrorPeldeNorKBSite(ByVal strKBURL As String, ByVal err As ErrObject, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
        ShowErrorPeldeNorKBSite(strKBURL, err.Description, err.Number, intErrorLine, strSubRoutine)
    End Sub
End Module
