''' <summary>The rules the jobs rest on: the trial licence, CAML pieces, the quoted-reply cut.</summary>
Public Class Rules

    <Fact>
    Public Sub AnExpiredTrialStopsTheTeamSettingsRead()
        Using site As New TestSite
            Assert.True(TestSite.ReadTeamSettings())
            Assert.True(mLicense.blnEval)
            mLicense.strLicenseXML = "<License><Type>Trial</Type><Start>" & Format(Today.AddDays(-45), "yyyy-MM-dd") & "</Start><Days>30</Days></License>"
            Assert.False(mLicense.subGetLicense(True))
            Assert.Equal(0, mLicense.intRemainingdays)
        End Using
    End Sub

    <Fact>
    Public Sub ARegisteredKeyCountsOnlyWhenTheLicenceServerConfirmsIt()
        mLicense.strLicenseXML = "<License><Type>Registered</Type><Key>ABC-123</Key><Email>a@example.com</Email></License>"
        Assert.False(mLicense.subGetLicense(True))
        Assert.False(mLicense.blnRegistered)
    End Sub

    <Fact>
    Public Sub CamlConditionsNameTheColumnOperatorAndValue()
        Assert.Equal("<Geq><FieldRef Name='TITDue' /><Value Type='DateTime'>2024-05-01</Value></Geq>", mSharePoint.getQueryXMLLogicalOperatorDate("TITDue", New Date(2024, 5, 1), ">=", False))
        Assert.Equal("<Eq><FieldRef Name='TITResolved' /><Value Type='Boolean'>1</Value></Eq>", mSharePoint.getQueryXMLLogicalOperator("TITResolved", "1", "Boolean", "=", False))
    End Sub

    <Fact>
    Public Sub TheQuotedReplyIsCutFromTheMailBody()
        Dim strHTML As String = "<html><body><p>New answer</p><div style='border:none;border-top:solid #B5C4DF 1.0pt;padding:3.0pt 0in 0in 0in'><p>From: caller</p></div><p>old text</p></body></html>"
        Dim strRecent As String = mThreading.ExtractDataFromHTML(strHTML)
        Assert.Contains("New answer", strRecent)
        Assert.DoesNotContain("old text", strRecent)
    End Sub

End Class
