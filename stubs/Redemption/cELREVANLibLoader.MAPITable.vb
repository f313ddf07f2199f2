' Stand-in for Redemption's loader as the personal knowledge base (014) names it: its MAPITable,
' the same folder query that cAMTLibLoader.MAPITable gives.
Partial Public NotInheritable Class cELREVANLibLoader
    Public Function MAPITable() As Object
        Return New MAPITable()
    End Function
End Class
