Imports System.IO.Pipes

''' <summary>
''' The program started as the add-in starts it (066's command lines, by the numbers of the
''' helper's enActionMode), working on the ticket list and answering on the add-in's pipe.
''' </summary>
Partial Public Class CommandJobs

    Private Shared Function Cmd(intMode As Integer, strFields As String) As String
        Return intMode & "|" & mCommonCodes.EncodeValue("Tech One") & "|" & mCommonCodes.EncodeValue("tech@example.org") & "|" & strFields
    End Function

    ''' <summary>Command 2 (the add-in's resolve: direct mode, no alerts) marks the ticket resolved.</summary>
    <Fact>
    Public Sub ResolveCommandMarksTheTicketResolved()
        Using cs As New ClientSite
            Assert.Equal(0, cs.RunClient(Cmd(2, "-1|0|0||" & mCommonCodes.EncodeValue(cs.Key) & "|1|||")))
            Dim objTicket As cDataEmpty = cs.ReadTicket(1)
            Assert.True(CBool(objTicket.dicList("Resolved")))
            Assert.Contains("Ticket Marked as Resolved by <b>Tech One</b>", CStr(objTicket.dicList("HTMLBody")))
        End Using
    End Sub

    ''' <summary>Command 13 rejects the ticket: the rejection enters the ticket's thread.</summary>
    <Fact>
    Public Sub RejectCommandEntersTheRejectionInTheTicket()
        Using cs As New ClientSite
            Assert.Equal(0, cs.RunClient(Cmd(13, "0|0|0||" & mCommonCodes.EncodeValue(cs.Key) & "|3|||")))
            Assert.Contains("Ticket Rejected by <b>Tech One</b>", CStr(cs.ReadTicket(3).dicList("HTMLBody")))
            Assert.DoesNotContain("Rejected by", CStr(cs.ReadTicket(1).dicList("HTMLBody")))
        End Using
    End Sub

    ''' <summary>Command 11 deletes the ticket from its list; the others stay.</summary>
    <Fact>
    Public Sub DeleteCommandRemovesTheTicketFromItsList()
        Using cs As New ClientSite
            Assert.Equal(0, cs.RunClient(Cmd(11, "||||" & mCommonCodes.EncodeValue(cs.Key) & "|3|")))
            Assert.Null(cs.ReadTicket(3))
            Assert.NotNull(cs.ReadTicket(1))
        End Using
    End Sub

    ''' <summary>Runs the program and collects what it tells the add-in on the pipe PeldeNor.TIT.</summary>
    Private Shared Function RunAndListen(cs As ClientSite, strCommand As String) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim tClient = Task.Run(Function() cs.RunClient(strCommand))
        ' The next listener is opened before the last is closed, and a message sent just before the
        ' program ended is still taken: neither is lost.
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
        Assert.Equal(0, tClient.Result)
        Return lstMessages
    End Function

    ''' <summary>
    ''' Command 14 reads the team settings from the site again and tells the add-in on its pipe:
    ''' the helper's "settings reloaded" (555), and last the command's own "done" (1).
    ''' </summary>
    <Fact>
    Public Sub SyncCommandTellsTheAddinOnItsPipe()
        Using cs As New ClientSite
            Dim lstMessages As List(Of String) = RunAndListen(cs, Cmd(14, ""))
            Assert.Contains("555|", lstMessages)
            Assert.Equal("1|", lstMessages.Last())
        End Using
    End Sub

    ''' <summary>
    ''' Command 9 drafts the reply to the ticket's caller from the team's reply template and hands
    ''' the add-in the draft (code 4 and the .msg file) to open.
    ''' </summary>
    <Fact>
    Public Sub ReplyCommandHandsTheAddinADraftToTheCaller()
        Using cs As New ClientSite
            Dim lstMessages As List(Of String) = RunAndListen(cs, Cmd(9, "||||" & mCommonCodes.EncodeValue(cs.Key) & "|1|||"))
            Dim strDraft As String = lstMessages.SingleOrDefault(Function(m) m.StartsWith("4|"))
            Assert.True(strDraft IsNot Nothing, String.Join(" ; ", lstMessages))
            Dim strMsg As String = strDraft.Split("|"c)(1)
            mRedemption.funcStartRedemption()
            mRedemption.StartRdoSession()
            Dim objReply As Object = mRedemption.objRdoSession.GetMessageFromMsgFile(strMsg)
            Assert.Equal("caller0@example.org", CStr(objReply.To))
            Assert.StartsWith("Re: Printer on floor 2 jams", CStr(objReply.Subject))
            IO.File.Delete(strMsg)
        End Using
    End Sub

    ''' <summary>
    ''' Command 23 (the add-in's "open ticket ID") writes the ticket as a ticket post (.msg) and hands
    ''' it to the add-in to open (code 2).
    ''' </summary>
    <Fact>
    Public Sub OpenTicketCommandHandsTheAddinTheTicketPost()
        Using cs As New ClientSite
            Dim lstMessages As List(Of String) = RunAndListen(cs, Cmd(23, "2|" & mCommonCodes.EncodeValue(cs.Key) & "|INC|Tickets|"))
            Dim strPost As String = lstMessages.SingleOrDefault(Function(m) m.StartsWith("2|"))
            Assert.True(strPost IsNot Nothing, String.Join(" ; ", lstMessages))
            Dim strMsg As String = strPost.Split("|"c)(1)
            mRedemption.funcStartRedemption()
            mRedemption.StartRdoSession()
            Dim objPost As Object = mRedemption.objRdoSession.GetMessageFromMsgFile(strMsg)
            Assert.Equal("VPN drops every hour", CStr(objPost.Subject))
            IO.File.Delete(strMsg)
        End Using
    End Sub

    ''' <summary>
    ''' Command 7 (the add-in's "new ticket from the selected mail", the mail saved as a .msg file)
    ''' raises a ticket from the mail in the chosen list.
    ''' </summary>
    <Fact>
    Public Sub NewTicketCommandRaisesATicketFromTheMail()
        Using cs As New ClientSite
            IO.Directory.CreateDirectory(cs.Site.MailRoot)
            Dim strMsg As String = IO.Path.Combine(cs.Site.MailRoot, "request.msg")
            mRedemption.funcStartRedemption()
            mRedemption.StartRdoSession()
            Dim objMail As Object = mRedemption.objRdoSession.CreateMessageFromMsgFile(strMsg, "IPM.Note")
            objMail.Subject = "Projector in room 4 shows no picture"
            objMail.HTMLBody = "<html><body><p>The projector stays black.</p></body></html>"
            objMail.Fields(&HC1A001F) = "Dana Caller"
            objMail.Fields(&HC1F001F) = "dana@example.org"
            objMail.Save()

            Assert.Equal(0, cs.RunClient(Cmd(7, "Inbox|STORE1|FOLDER1|" & mCommonCodes.EncodeValue("MAIL1") & "|" & mCommonCodes.EncodeValue(cs.Key) & "|" & mCommonCodes.EncodeValue(strMsg) & "|")))
            Dim objTicket As cDataEmpty = cs.ReadTicket(4)
            Assert.NotNull(objTicket)
            Assert.Equal("Projector in room 4 shows no picture", CStr(objTicket.dicList("Subject")))
            Assert.Contains("The projector stays black.", CStr(objTicket.dicList("HTMLBody")))
        End Using
    End Sub

    ''' <summary>
    ''' Command 24 (the add-in's "add the selected mail to ticket ID") appends the mail to the
    ''' ticket's conversation.
    ''' </summary>
    <Fact>
    Public Sub AddMailCommandAppendsTheMailToTheTicket()
        Using cs As New ClientSite
            IO.Directory.CreateDirectory(cs.Site.MailRoot)
            Dim strMsg As String = IO.Path.Combine(cs.Site.MailRoot, "followup.msg")
            mRedemption.funcStartRedemption()
            mRedemption.StartRdoSession()
            Dim objMail As Object = mRedemption.objRdoSession.CreateMessageFromMsgFile(strMsg, "IPM.Note")
            objMail.Subject = "RE: Printer on floor 2 jams"
            objMail.HTMLBody = "<html><body><p>It jams on tray 3 as well.</p></body></html>"
            objMail.Save()

            Assert.Equal(0, cs.RunClient(Cmd(24, "Inbox|STORE1|FOLDER1|" & mCommonCodes.EncodeValue("MAIL2") & "|" & mCommonCodes.EncodeValue(cs.Key) & "|1|0|" & mCommonCodes.EncodeValue(strMsg) & "||")))
            Dim strBody As String = CStr(cs.ReadTicket(1).dicList("HTMLBody"))
            Assert.Contains("It jams on tray 3 as well.", strBody)
            Assert.Contains("Printer on floor 2 jams", strBody)
        End Using
    End Sub

    ''' <summary>A ticket command naming a list the team has not configured changes nothing.</summary>
    <Fact>
    Public Sub CommandForAnUnknownListChangesNothing()
        Using cs As New ClientSite
            Dim strOther As String = mCommonCodes.EncodeValue("Other (http://127.0.0.1/sites/none)")
            Assert.Equal(0, cs.RunClient(Cmd(11, "||||" & strOther & "|1|")))
            Assert.Equal(0, cs.RunClient(Cmd(2, "-1|0|0||" & strOther & "|1|||")))
            Dim objTicket As cDataEmpty = cs.ReadTicket(1)
            Assert.NotNull(objTicket)
            Assert.False(CBool(objTicket.dicList("Resolved")))
        End Using
    End Sub

End Class
