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

End Class
