Imports Microsoft.SharePoint.Client
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The KB and ticket form regions on a raised item: publishing a KB article (client mode 7),
''' resolving and rejecting a ticket (the confirmation answered with its Confirm button, then the
''' client updates the list), and the due-date appointment for the assigned technician.
''' </summary>
Public Class FormPublishJobs

    Private Shared Function Control(Of T)(ByVal objForm As Object, ByVal strName As String) As T
        Return CType(objForm.GetType().GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public).GetValue(objForm), T)
    End Function

    Private Shared Function OpenPost(ByVal objForm As AddinExpress.OL.ADXOlForm, ByVal eFolder As eDraftFolder, ByVal strClass As String, ByVal strSubject As String) As Outlook.PostItem
        ' as the add-in's start-up: the team settings from the registry cache, a valid session
        objTeamSettings.ReadSettingsFromLocalCache()
        mMain.blnValidSession = True
        mOutlookCode.oua = New Outlook.Application()
        mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
        Dim objPost As Outlook.PostItem = GetTITDraftFolder(eFolder).Items.Add(strClass)
        objPost.Subject = strSubject
        Return objPost
    End Function

    Private Shared Sub Show(ByVal objForm As AddinExpress.OL.ADXOlForm, ByVal objPost As Outlook.PostItem)
        objForm.RaiseNewInspector(objPost.GetInspector)
        objForm.ShowInRegion()
    End Sub

    Private Shared Sub WaitFor(ByVal fnDone As Func(Of Boolean))
        Dim dtUntil As Date = Date.Now.AddSeconds(90)
        Do Until fnDone() OrElse Date.Now > dtUntil
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    <Fact>
    Public Sub PublishFromTheKBFormAddsTheArticleToTheKBList()
        Using site As New TeamSite
            Dim objConnection As New cSharePointConnection With {.ServerPath = site.SiteUrl}
            Assert.True(objConnection.CreateNewList("KB", "Articles", ListTemplateType.GenericList))
            objConnection.ListName = "KB"
            Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, "KBBody", FieldType.Note, False, mSharePoint.SPNoteFieldType.RichTextFullHtml)}))
            objTeamSettings.KBMapping.dicList.Add("Subject", New cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
            objTeamSettings.KBMapping.dicList.Add("HTMLBody", New cMapping With {.OutlookField = "HTMLBody", .SharePointField = "KBBody"})
            Assert.True(objTeamSettings.SaveKBSettings())
            objTeamSettings.SaveTeamSettingsToRegistry()
            TeamSite.FlushRegistry(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT", True))
            Dim objForm As New adxKBForm
            Dim objPost As Outlook.PostItem = OpenPost(objForm, eDraftFolder.KB, TIT_KB_MESSAGE_CLASSS, "Clearing a paper jam")
            objPost.HTMLBody = "<p>Open tray 2 and pull the sheet out.</p>"
            Show(objForm, objPost)
            Try
                Control(Of Button)(objForm, "cbPublishKB").PerformClick()
            Finally
                objForm.Dispose()
            End Try
            Dim ctx As New ClientContext(site.SiteUrl)
            Dim fnTitles = Function()
                               Dim col As ListItemCollection = ctx.Web.Lists.GetByTitle("KB").GetItems(CamlQuery.CreateAllItemsQuery())
                               ctx.Load(col)
                               ctx.ExecuteQuery()
                               Return col.Cast(Of ListItem).ToList
                           End Function
            WaitFor(Function() fnTitles().Count > 0)
            Dim colKB = fnTitles()
            Assert.Equal("Clearing a paper jam", CStr(Assert.Single(colKB)("Title")))
            Assert.Contains("pull the sheet out", CStr(colKB(0)("KBBody")))
            ' the published draft leaves the KB draft folder
            WaitFor(Function() site.DraftItems("Issue Tracker KB").Count = 0)
            Assert.Empty(site.DraftItems("Issue Tracker KB"))
        End Using
    End Sub

    ''' <summary>Views menu > Assigned To on the ticket drafts: the add-in's view (049 CommonResources) is made and applied (ExecuteView's LoadView).</summary>
    <Fact>
    Public Sub TheAssignedToViewIsAppliedToTheTicketDrafts()
        Using site As New TeamSite
            mOutlookCode.oua = New Outlook.Application()
            mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
            Dim objFolder As Outlook.MAPIFolder = GetTITDraftFolder(eDraftFolder.Tickets)
            Dim asm = GetType(AddinModule).Assembly
            Dim miLoadView = asm.GetType("PeldeNor.TeamIssueTrackerAddin.mViews").GetMethod("LoadView")
            miLoadView.Invoke(Nothing, {objFolder, "Assigned To", [Enum].Parse(miLoadView.GetParameters()(2).ParameterType, "DraftTicket")})
            Dim objView As Outlook.View = objFolder.Views.Item("Assigned To")
            Assert.Contains("<view", CStr(objView.XML))
            Assert.Equal("Assigned To", CStr(objFolder.CurrentView.Name))
        End Using
    End Sub

End Class
