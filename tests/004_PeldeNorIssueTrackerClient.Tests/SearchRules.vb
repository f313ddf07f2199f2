''' <summary>The rules the search rests on.</summary>
Public Class SearchRules

    ''' <summary>A keyword of fewer than three letters is refused: nothing is fetched, the bar says why.</summary>
    <Fact>
    Public Sub ShortKeywordIsRefused()
        Using cs As New ClientSite
            Dim frm As frmSearch = cs.ShowSearch(enSearchMode.Search)
            ClientSite.Ctl(Of ComboBox)(frm, "cmbSearchFields").Text = mLanguages.LANG_KEYWORDS
            ClientSite.Ctl(Of TextBox)(frm, "txtKeyword").Text = "ab"
            Dim tsWarning As ToolStripStatusLabel = ClientSite.Ctl(Of ToolStripStatusLabel)(frm, "tsWarning")
            ClientSite.Raise(frm, "TimerSearch_Tick", Nothing, EventArgs.Empty)
            Assert.Empty(ClientSite.Ctl(Of ListView)(frm, "lvResult").Items)
            Assert.Equal(mLanguages.LANG_KEYWORDS_3CHARS, tsWarning.Text)

            ClientSite.Ctl(Of TextBox)(frm, "txtKeyword").Text = "VPN"
            ClientSite.Raise(frm, "TimerSearch_Tick", Nothing, EventArgs.Empty)
            Dim lv As ListView = ClientSite.Ctl(Of ListView)(frm, "lvResult")
            Assert.Equal(1, lv.Items.Count)
            Assert.Equal("INC-2", lv.Items(0).SubItems(1).Text)
            frm.Close()
        End Using
    End Sub

    ''' <summary>A list whose settings lack the Subject mapping is not searched; the user is told.</summary>
    <Fact>
    Public Sub ListWithoutMappingsIsNotSearched()
        Using cs As New ClientSite
            objTeamSettings.GetCommonConfigureListFromKey(cs.Key).Mappings.dicList.Remove("Subject")
            Dim frm As frmSearch = cs.ShowSearch(enSearchMode.Search)
            ClientSite.Raise(frm, "TimerSearch_Tick", Nothing, EventArgs.Empty)
            Assert.True(ClientSite.Pump(Function() cs.Site.Dialogs.Seen.Count > 0, 5))
            Assert.StartsWith("MessageBoxForm", cs.Site.Dialogs.Seen(0))
            Assert.Empty(ClientSite.Ctl(Of ListView)(frm, "lvResult").Items)
            frm.Close()
        End Using
    End Sub

End Class
