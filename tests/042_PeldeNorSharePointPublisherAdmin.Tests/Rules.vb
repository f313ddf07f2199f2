Imports Microsoft.SharePoint.Client.LocalStore

''' <summary>
''' Rules the jobs rest on: the trial counted from the settings list's creation, the client never
''' making the settings list, the CAML conditions the settings and list queries use, and a refused
''' sign-in.
''' </summary>
Public Class Rules

    <Fact>
    Public Sub SettingsAreRefusedWhenTheTrialIsOver()
        Using site As New TestSite
            site.ConnectSettingsList()
            Using SiteStore.Lock(site.SiteUrl)
                Dim s = SiteStore.Open(site.SiteUrl)
                s.FindList(SETTINGS_LIST_NAME).Created = Date.Now.AddDays(-45)
                SiteStore.Save(s)
            End Using
            objTeamSettings = New cTeamSettings
            Assert.False(objTeamSettings.ReadTeamSettingsFromSharePoint(True))
            Assert.Equal(0, mLicense.intRemainingdays)
        End Using
    End Sub

    <Fact>
    Public Sub ClientDoesNotMakeAMissingSettingsList()
        Using site As New TestSite
            objMySettings.SharePointSettingsSiteURL = site.SiteUrl
            Assert.False(objTeamSettings.ReadTeamSettingsFromSharePoint(True))
            Dim con As New cSharePointConnection With {.ServerPath = site.SiteUrl, .ListName = SETTINGS_LIST_NAME}
            Assert.False(con.SettingsListExists)
        End Using
    End Sub

    <Fact>
    Public Sub CamlConditionsSelectTheRightItems()
        Using site As New TestSite
            Dim con As New cSharePointConnection With {.ServerPath = site.SiteUrl, .ListName = "Work"}
            Assert.True(con.AddList(""))
            Dim colFields As New Collection
            colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Due", Microsoft.SharePoint.Client.FieldType.DateTime))
            colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Owner", Microsoft.SharePoint.Client.FieldType.Text))
            Assert.True(con.AddNewFields(colFields))
            Dim blnAuth As Boolean
            Dim data = {New Object() {"Alpha report", #2026-01-10#, "ann"}, New Object() {"Beta plan", #2026-02-10#, Nothing}, New Object() {"Alpha review", #2026-03-10#, "bob"}}
            For Each row In data
                Dim dic As New Dictionary(Of String, cNameValuePair)
                dic("Title") = New cNameValuePair With {.FieldName = "Title", .FieldValue = row(0)}
                dic("Due") = New cNameValuePair With {.FieldName = "Due", .FieldValue = row(1)}
                dic("Owner") = New cNameValuePair With {.FieldName = "Owner", .FieldValue = row(2)}
                con.AddNewListItem(dic, blnAuth)
            Next
            Dim titles = Function(strWhere As String) con.GetListItems(New List(Of String) From {"Title"}, strWhere, blnAuth).Select(Function(i) CStr(i("Title"))).ToArray
            Assert.Equal({"Alpha report", "Alpha review"}, titles("<Where><BeginsWith><FieldRef Name='Title'/><Value Type='Text'>alpha</Value></BeginsWith></Where>"))
            Assert.Equal({"Beta plan"}, titles("<Where><IsNull><FieldRef Name='Owner'/></IsNull></Where>"))
            Assert.Equal({"Beta plan", "Alpha review"}, titles("<Where><Gt><FieldRef Name='Due'/><Value Type='DateTime'>2026-02-01T00:00:00Z</Value></Gt></Where>"))
            Assert.Equal({"Alpha report", "Beta plan"}, titles("<Where><Or><Eq><FieldRef Name='Owner'/><Value Type='Text'>ANN</Value></Eq><Contains><FieldRef Name='Title'/><Value Type='Text'>plan</Value></Contains></Or></Where>"))
            Assert.Equal({"Alpha review"}, titles("<Where><In><FieldRef Name='ID'/><Values><Value Type='Counter'>3</Value><Value Type='Counter'>9</Value></Values></In></Where>"))
        End Using
    End Sub

    <Fact>
    Public Sub FormsSignInWithAWrongPasswordIsRefused()
        Using site As New TestSite
            site.ConnectSettingsList()
            Using SiteStore.Lock(site.SiteUrl)
                Dim s = SiteStore.Open(site.SiteUrl)
                s.EnsureUser("jo").Password = "right"
                SiteStore.Save(s)
            End Using
            PeldeNor.Core.SP.mSharePoint.AuthenticationMode = PeldeNor.Core.SP.mSharePoint.SPAuthenticationMode.Forms
            PeldeNor.Core.SP.mSharePoint.UserName = "jo"
            Try
                PeldeNor.Core.SP.mSharePoint.Password = "wrong"
                Assert.False(New cSharePointConnection With {.ServerPath = site.SiteUrl, .ListName = SETTINGS_LIST_NAME}.SettingsListExists)
                PeldeNor.Core.SP.mSharePoint.Password = "right"
                Assert.True(New cSharePointConnection With {.ServerPath = site.SiteUrl, .ListName = SETTINGS_LIST_NAME}.SettingsListExists)
            Finally
                PeldeNor.Core.SP.mSharePoint.AuthenticationMode = PeldeNor.Core.SP.mSharePoint.SPAuthenticationMode.DefaultCredentials
                PeldeNor.Core.SP.mSharePoint.UserName = ""
                PeldeNor.Core.SP.mSharePoint.Password = ""
            End Try
        End Using
    End Sub

End Class
