''' <summary>The rules the Manager's and the members' windows rest on.</summary>
<Collection("registry")>
Public Class Rules

    <Fact>
    Public Sub WithAccessControlAMemberSeesAllSummaryReportsOnlyWhenTheManagerAllowsIt()
        OpenTeamDatabase(blnAdmin:=False)
        objGlobalSettings.GeneralSettings.SetValue("tpoEnableAccessControl", "-1")
        objGlobalSettings.GeneralSettings.SetValue("tpoAllowMemberViewAllSummaryReports", "0")
        Assert.False(mCommonCodes.DoesCurrentUserHaveAdminAccessPermission("tpoAllowMemberViewAllSummaryReports"))
        objGlobalSettings.GeneralSettings.SetValue("tpoAllowMemberViewAllSummaryReports", "-1")
        Assert.True(mCommonCodes.DoesCurrentUserHaveAdminAccessPermission("tpoAllowMemberViewAllSummaryReports"))
        ' the Manager himself is never limited
        IsAdminMode = True
        objGlobalSettings.GeneralSettings.SetValue("tpoAllowMemberViewAllSummaryReports", "0")
        Assert.True(mCommonCodes.DoesCurrentUserHaveAdminAccessPermission("tpoAllowMemberViewAllSummaryReports"))
    End Sub

    <Fact>
    Public Sub AProjectWhoseStartIsAfterItsFinishIsRefused()
        OpenTeamDatabase()
        Dim fps As New FarPoint.Win.Spread.FpSpread
        fps.Sheets.Add(New FarPoint.Win.Spread.SheetView)
        fps.ActiveSheet.ColumnCount = 10
        fps.ActiveSheet.RowCount = 5
        For Each arr As String() In {New String() {"Website", "Ann Manager", "120", "2026-03-01", "2026-02-01"}}
            For c As Integer = 0 To arr.Length - 1
                fps.ActiveSheet.SetText(0, c, arr(c))
            Next
        Next
        ' the list window marks this row and saves nothing (frmManagerList.subSaveSettings)
        Assert.Equal(0L, objGlobalSettings.Projects.ToObject(fps))
    End Sub
End Class
