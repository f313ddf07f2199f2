''' <summary>The licence's edition, as the admin program reads it (set by a licence that names one).</summary>
Partial Public Module mLicense
    Public blnLimitedEdition As Boolean
    Public blnSingleEdition As Boolean
End Module
