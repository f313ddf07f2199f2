''' <summary>The filter the user sets in frmFilters (after the PST converters' structFilterData); mFilter.GetSQL turns it into the SQL of Items.Restrict.</summary>
Public Module mFilterData
    Public Structure structFilterData
        Dim fKeyword As String
        Dim fFrom As String
        Dim fTo As String
        Dim fIn As Integer
        Dim fTime As String
        Dim fTimeValue As String
        Dim dteStartDate As Date
        Dim dteEndDate As Date
    End Structure

End Module
