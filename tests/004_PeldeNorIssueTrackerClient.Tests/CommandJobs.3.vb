Imports System.IO.Pipes
Imports Microsoft.SharePoint.Client

''' <summary>
''' The commands that open a window a person answers (066's command lines), run through the
''' program's own start (mMain.RunCommand) on a WinForms thread (tests/052's UiThread).
''' </summary>
Partial Public Class CommandJobs

    ''' <summary>Runs the command in this process, answering its dialogs, and collects what it tells the add-in on the pipe.</summary>
    Private Shared Function RunHereAndListen(strCommand As String, fncAnswer As Func(Of Form, Boolean)) As List(Of String)
        UiThread.SeenWindows.Clear()
        UiThread.DialogHandler = fncAnswer
        Dim lstMessages As New List(Of String)
        Dim tClient = Task.Run(Sub() UiThread.Run(Sub() mMain.RunCommand(Replace(strCommand, " ", "*"))))
        ' The next listener is opened before the last is closed: a message sent meanwhile waits for it.
        Dim server As New NamedPipeServerStream("PeldeNor.TIT", PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
        Do
            Dim tConnect = server.WaitForConnectionAsync()
            If Task.WaitAny(tConnect, tClient) = 1 AndAlso Not tConnect.Wait(2000) Then Exit Do
            Dim serverNext As New NamedPipeServerStream("PeldeNor.TIT", PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
            Using sr As New IO.StreamReader(server)
                lstMessages.Add(sr.ReadLine())
            End Using
            server = serverNext
        Loop
        server.Dispose()
        tClient.Wait()
        ' the program's end (subEnd) drops the phrase table that later runs in this process read
        Dim fldPhrases = GetType(mGenericLang).GetField("objPhrases")
        If fldPhrases.GetValue(Nothing) Is Nothing Then fldPhrases.SetValue(Nothing, Activator.CreateInstance(fldPhrases.FieldType))
        UiThread.DialogHandler = Nothing
        lstMessages.AddRange(UiThread.SeenWindows.Select(Function(s) "[window] " & s))
        Return lstMessages
    End Function

    Private Shared Function Find(Of T As Control)(objForm As Form, strName As String) As T
        Return CType(objForm.Controls.Find(strName, True).First(), T)
    End Function

    ''' <summary>
    ''' Command 4 (the add-in's "add the mail to a ticket via search"): the person picks INC-3 in
    ''' the search window and confirms; the mail enters ticket 3 and the add-in is told.
    ''' </summary>
    <Fact>
    Public Sub AddViaSearchCommandAddsTheMailToThePickedTicket()
        Using cs As New ClientSite
            Dim objMail As Object = SaveMsg(cs, "toner.msg", "IPM.Note", "RE: New laptop for Carol", "<p>Carol needs a docking station too.</p>")
            objMail.Save()
            Dim lstMessages = RunHereAndListen(Cmd(4, "Inbox|STORE1|FOLDER1|" & mCommonCodes.EncodeValue("MAIL3") & "||" & mCommonCodes.EncodeValue(IO.Path.Combine(cs.Site.MailRoot, "toner.msg")) & "||||"),
                Function(objForm)
                    If objForm.GetType() IsNot GetType(frmSearch) Then Return False
                    Dim lv = Find(Of ListView)(objForm, "lvResult")
                    UiThread.Pump(5000, Function() lv.Items.Count = 3)
                    If lv.Items.Count < 3 Then Find(Of Button)(objForm, "cmdSearch").PerformClick()
                    UiThread.Pump(30000, Function() lv.Items.Count = 3)
                    lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = "INC-3").Selected = True
                    Find(Of Button)(objForm, "cmdConfirm").PerformClick()
                    Return True
                End Function)
            Using ctx As New ClientContext(cs.Site.SiteUrl)
                Dim items = ctx.Web.Lists.GetByTitle("Tickets").GetItems(CamlQuery.CreateAllItemsQuery())
                ctx.Load(items)
                ctx.ExecuteQuery()
                Dim strInfo As String = String.Join(" ; ", lstMessages)
                Assert.True(CStr(items.First(Function(i) i.Id = 3)("TITBody")).Contains("Carol needs a docking station too."), strInfo)
                Assert.DoesNotContain("docking station", CStr(items.First(Function(i) i.Id = 1)("TITBody")))
            End Using
            Assert.True(lstMessages.Contains(Replace(Replace(mLanguages.LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET, "[COUNT]", "1"), "[ID]", "3") & " - " & cs.Key & "|"), String.Join(vbLf, lstMessages))
        End Using
    End Sub

    ''' <summary>
    ''' Command 21 (the add-in's "reply with KB"): the person picks the article in the KB picker and
    ''' inserts it inline; the reply to the mail, holding the article, is handed to the add-in (code 4).
    ''' </summary>
    <Fact>
    Public Sub ReplyWithKBCommandHandsTheAddinTheReplyWithTheArticle()
        Using cs As New ClientSite
            AddKBList(cs)
            Using ctx As New ClientContext(cs.Site.SiteUrl)
                Dim it = ctx.Web.Lists.GetByTitle("Knowledge Base").AddItem(New ListItemCreationInformation)
                it("Title") = "Resetting a VPN token"
                it("KBAnswer") = "<p>Open the token portal and choose Reset.</p>"
                it.Update()
                ctx.ExecuteQuery()
            End Using
            Dim objMail As Object = SaveMsg(cs, "vpn.msg", "IPM.Note", "VPN token expired", "<p>My token no longer works.</p>")
            objMail.Save()
            Dim lstMessages = RunHereAndListen(Cmd(21, "STORE1|MAIL1|" & mCommonCodes.EncodeValue(IO.Path.Combine(cs.Site.MailRoot, "vpn.msg")) & "|"),
                Function(objForm)
                    If objForm.GetType() IsNot GetType(frmSelectKB) Then Return False
                    ' The picker lets events run while it opens (its Load): it is answered from its
                    ' own loop once open, as a person would, not inside its Load.
                    Dim tmr As New Timer With {.Interval = 500}
                    AddHandler tmr.Tick, Sub()
                                             tmr.Dispose()
                                             Dim tv = Find(Of TreeView)(objForm, "tvKB")
                                             UiThread.Pump(30000, Function() tv.Nodes.Count > 0)
                                             Dim objNode As TreeNode = tv.Nodes.Find("1", True).FirstOrDefault()
                                             If objNode Is Nothing Then
                                                 Find(Of Button)(objForm, "cmdCancel").PerformClick()
                                                 Exit Sub
                                             End If
                                             ClientSite.Raise(objForm, "tvKB_NodeMouseClick", tv, New TreeNodeMouseClickEventArgs(objNode, MouseButtons.Left, 1, 0, 0))
                                             Find(Of RadioButton)(objForm, "optHTML").Checked = True
                                             Find(Of Button)(objForm, "cmdInsert").PerformClick()
                                         End Sub
                    tmr.Start()
                    Return True
                End Function)
            Dim strReply As String = lstMessages.SingleOrDefault(Function(m) m.StartsWith("4|"))
            Assert.True(strReply IsNot Nothing, String.Join(" ; ", lstMessages))
            Assert.DoesNotContain(lstMessages, Function(m) m.Contains("Exception"))
            mRedemption.funcStartRedemption()
            mRedemption.StartRdoSession()
            Dim objReply As Object = mRedemption.objRdoSession.GetMessageFromID(strReply.Split("|"c)(1))
            Assert.StartsWith("RE: VPN token expired", CStr(objReply.Subject), StringComparison.OrdinalIgnoreCase)
            Assert.Contains("Open the token portal and choose Reset.", CStr(objReply.HTMLBody))
        End Using
    End Sub

End Class
