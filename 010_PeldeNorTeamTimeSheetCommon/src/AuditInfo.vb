Public Class AuditInfo
    Public ID As String
    Public Project As String
    Public Activity As String
    Public TotalCost As String
    Public Approved As Integer
    Public Declined As Integer

    Public Sub FromListItem(ByVal objRowListitem As ListViewItem)
10:         On Error GoTo L0

20:         Dim strTag As String = CType(objRowListitem.Tag, String)
30:         If strTag <> "" Then
40:             Dim strSplit As String() = Split(strTag, "|")

            ' A tag with fewer than six parts jumps to the handler, keeping fields already
            ' assigned; an empty tag changes nothing.
            ID = strSplit(0)
50:             Project = strSplit(1)
60:             Activity = strSplit(2)
70:             TotalCost = strSplit(3)
80:             Approved = CInt(fNZ(strSplit(4), VariantType.Integer, False))
90:             Declined = CInt(fNZ(strSplit(5), VariantType.Integer, False))
100:        End If

110:        Exit Sub
L0:
120:        subGlobalErrorHandler(Err, Erl(), "AuditInfo.FromListItem", "")

    End Sub

    Public Sub UpdateAuditInfo(ByRef objRowListitem As ListViewItem)
        On Error GoTo L0
        ' Field order must match the indexes read in FromListItem; a "|" inside any value
        ' shifts every later field.
        objRowListitem.Tag = ID & "|" & Project & "|" & Activity & "|" & TotalCost & "|" & Approved & "|" & Declined

110:        Exit Sub
L0:
120:        subGlobalErrorHandler(Err, Erl(), "AuditInfo.UpdateAuditInfo", "")

    End Sub

    ''' <summary>
    ''' Same format as UpdateAuditInfo, but built from the arguments, not this instance.
    ''' </summary>
    Public Function ToText(ByVal tID As String, ByVal tProject As String, ByVal tActivity As String, ByVal tTotalCost As String, ByVal tApproved As Integer, ByVal tDeclined As Integer) As String
        Return tID & "|" & tProject & "|" & tActivity & "|" & tTotalCost & "|" & tApproved & "|" & tDeclined
    End Function

End Class
