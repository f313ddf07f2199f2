Imports System.IO
Imports TIT = PeldeNor.TeamIssueTrackerHelper

''' <summary>The search window's (mode 4) print job, printed on the machine's printer (the PDF queue) and read back.</summary>
Public Class PrintJobs

    ''' <summary>Mode 4: the person ticks the KB list, searches, selects an article and clicks Print: the article's page is printed.</summary>
    <Fact>
    Public Sub SearchModePrintsTheSelectedKB()
        Dim objModes As New ClientModes
        Try
            objModes.NewTeamKBSite()
            Dim ctx As New Microsoft.SharePoint.Client.ClientContext(TIT.mVariables.objMySettings.SharePointSettingsSiteURL)
            Dim objItem = ctx.Web.Lists.GetByTitle("Team KB").AddItem(New Microsoft.SharePoint.Client.ListItemCreationInformation)
            objItem("Title") = "Badge reader beeps twice"
            objItem("KBBody") = "<p>Hold the badge still until the green lamp shows.</p>"
            objItem.Update()
            ctx.ExecuteQuery()
            Dim strSeen As String = ""
            UiThread.DialogHandler = Function(objForm)
                                         If objForm.GetType().Name <> "frmSearch" Then Return False
                                         Try
                                             Dim cmb = CType(objForm.Controls.Find("cmbSharePointLists", True).First(), CheckComboBoxTest.CheckedComboBox)
                                             UiThread.Pump(20000, Function() cmb.Items.Count > 0)
                                             cmb.SetItemChecked(0, True)
                                             CType(objForm.Controls.Find("cmdSearch", True).First(), Button).PerformClick()
                                             Dim lv = CType(objForm.Controls.Find("lvResult", True).First(), ListView)
                                             UiThread.Pump(20000, Function() lv.Items.Count > 0)
                                             lv.Items(0).Selected = True
                                             Dim tb = CType(objForm.Controls.Find("tb", True).First(), ToolStrip)
                                             tb.Items("cmdPrint").PerformClick()
                                         Catch ex As Exception
                                             strSeen = ex.ToString()
                                         End Try
                                         objForm.Close()
                                         Return True
                                     End Function
            Dim dtStart As Date = Now
            UiThread.Run(Sub() PeldeNor.TeamKBSPClient.mMain.RunCommand("4|" & ClientModes.strUser))
            Assert.True(strSeen = "", strSeen & vbLf & String.Join(vbLf, UiThread.SeenWindows))
            Dim strPrinted As String = PrintedPages.TextPrintedSince(dtStart, 60)
            Assert.Contains("Badge reader beeps twice", strPrinted)
            Assert.Contains("Hold the badge still until the green lamp shows.", strPrinted)
        Finally
            objModes.CleanUp()
        End Try
    End Sub

End Class
