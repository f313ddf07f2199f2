Imports PeldeNor.PersonalKBAddin

''' <summary>
''' The rules the jobs rest on: the trial gates them, and with pre-filling on, a mail opens as an
''' article form to complete rather than going to the KB folder with its ID.
''' </summary>
<Collection("Outlook with the add-in")>
Public Class AddinRules

    Private ReadOnly F As AddinFixture

    Sub New(objFixture As AddinFixture)
        F = objFixture
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
    End Sub

    <Fact>
    Public Sub ExpiredTrial_RaiseKBInShowsTheLicenceWindowAndSavesNothing()
        Dim intBefore, intAfter As Integer
        Try
            UiThread.Run(Sub()
                             ' the trial stamp of an install 40 days old (the licence module's own record)
                             mLicense.WriteLicenseXML(mLicense.fncBuildRegText(mLicense.fncGetUniqueString(), Now.AddDays(-40)))
                             intBefore = F.Articles().Count
                             F.SelectNewMail("After the trial", "Nothing to keep.")
                             F.ClickMenuItem("dnPublishToE", "My KB")
                             intAfter = F.Articles().Count
                         End Sub)
        Finally
            UiThread.Run(Sub() mLicense.WriteLicenseXML(mLicense.fncBuildRegText(mLicense.fncGetUniqueString(), Now)))
        End Try
        Assert.Contains(UiThread.SeenWindows, Function(w) w.Contains("You have 0 days left"))
        Assert.Equal(intBefore, intAfter)
    End Sub

    <Fact>
    Public Sub PreFillOn_RaiseKBInOpensTheArticleFormToComplete()
        Dim objItem As Object = Nothing
        Try
            UiThread.Run(Sub()
                             objTeamSettings.intAllowPreFillOnTicketFromMail = 1
                             Dim intInspectors As Integer = F.App.Inspectors.Count
                             F.SelectNewMail("Monitor flickers", "Lower the refresh rate to 60 Hz.")
                             F.ClickMenuItem("dnPublishToE", "My KB")
                             If F.App.Inspectors.Count > intInspectors Then objItem = F.App.Inspectors(F.App.Inspectors.Count).CurrentItem
                         End Sub)
        Finally
            UiThread.Run(Sub() objTeamSettings.intAllowPreFillOnTicketFromMail = 0)
        End Try
        Assert.True(objItem IsNot Nothing, String.Join(vbLf, UiThread.SeenWindows))
        Assert.Equal(KB_MESSAGE_CLASSS, CStr(objItem.MessageClass))
        Assert.Equal("Monitor flickers", CStr(objItem.Subject))
        Assert.Equal("Lower the refresh rate to 60 Hz.", CStr(objItem.Body))
        Assert.Equal(F.KBFolderPath, CStr(objItem.UserProperties.Find(KB_SHAREPOINTLIST).Value))
        ' the ID is given when a mail goes to the KB folder directly (or by Ensure IDs)
        Assert.True(objItem.UserProperties.Find(KB_ID) Is Nothing)
    End Sub
End Class
