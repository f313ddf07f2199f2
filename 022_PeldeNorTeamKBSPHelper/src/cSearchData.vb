''' <summary>
''' One KB found by the client's search: the team tracker's search row (049: the list item's fields
''' in dicList, attachment flag), under the name the KB client uses, with the KB's readiness.
''' </summary>
Public Class cSearchData
    Inherits PeldeNor.TeamIssueTrackerHelper.cSearchData

    ''' <summary>True when the KB's NotReadyForUse field is set (the item is still a draft).</summary>
    Public ReadOnly Property blnNotReadyForUse As Boolean
        Get
            If Not dicList.ContainsKey("NotReadyForUse") Then Return False
            Dim v As Object = dicList("NotReadyForUse")
            If v Is Nothing OrElse IsDBNull(v) OrElse CStr(v) = "" Then Return False
            Select Case LCase(CStr(v))
                Case "0", "false", "no" : Return False
            End Select
            Return True
        End Get
    End Property
End Class
