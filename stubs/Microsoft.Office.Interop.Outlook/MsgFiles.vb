' Stand-in for the .msg/.eml import and export that Outlook and Redemption (MAPI) do: .msg files
' are read with MsgReader and written with MsgKit; .eml files are read and written with MimeKit.
Imports System.IO

Namespace LocalMailStore

    Public Module MsgFiles

        Public Function ReadFile(strFile As String) As ItemData
            If Path.GetExtension(strFile).Equals(".msg", StringComparison.OrdinalIgnoreCase) Then Return ReadMsg(strFile)
            Return ReadEml(strFile)
        End Function

        Public Function ReadMsg(strFile As String) As ItemData
            Dim d As New ItemData
            Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using m As New MsgReader.Outlook.Storage.Message(fs)
                    FillFromMsg(d, m)
                End Using
            End Using
            Return d
        End Function

        Private Sub FillFromMsg(d As ItemData, m As MsgReader.Outlook.Storage.Message)
            Dim cls = "IPM.Note"
            Dim strType = m.Type.ToString()
            If strType.StartsWith("AppointmentRe") OrElse strType = "AppointmentNotification" Then
                cls = "IPM.Schedule.Meeting.Request"
            ElseIf strType.StartsWith("Appointment") Then
                cls = "IPM.Appointment"
            ElseIf strType = "Contact" Then
                cls = "IPM.Contact"
            ElseIf strType.StartsWith("Task") Then
                cls = "IPM.Task"
            ElseIf strType = "StickyNote" Then
                cls = "IPM.StickyNote"
            ElseIf strType.Contains("NonDelivery") Then
                cls = "REPORT.IPM.Note.NDR"
            End If
            d.MessageClass = cls
            d.SetProp("Subject", If(m.Subject, ""))
            d.SetProp("Body", If(m.BodyText, ""))
            If Not String.IsNullOrEmpty(m.BodyHtml) Then d.SetProp("HTMLBody", m.BodyHtml)
            If m.Sender IsNot Nothing Then
                d.SetProp("SenderName", If(m.Sender.DisplayName, ""))
                d.SetProp("SenderEmailAddress", If(m.Sender.Email, ""))
            End If
            If m.SentOn.HasValue Then d.SetProp("SentOn", m.SentOn.Value.LocalDateTime)
            If m.ReceivedOn.HasValue Then d.SetProp("ReceivedTime", m.ReceivedOn.Value.LocalDateTime)
            If m.CreationTime.HasValue Then d.SetProp("CreationTime", m.CreationTime.Value.LocalDateTime)
            If m.Importance.HasValue Then d.SetProp("Importance", CInt(m.Importance.Value))
            If m.Categories IsNot Nothing AndAlso m.Categories.Count > 0 Then d.SetProp("Categories", String.Join(", ", m.Categories))
            If m.TransportMessageHeaders IsNot Nothing Then d.SetProp("TransportMessageHeaders", m.TransportMessageHeaders)
            For Each r In m.Recipients
                Dim t = 1
                If r.Type.HasValue Then
                    Select Case r.Type.Value
                        Case MsgReader.Outlook.RecipientType.Cc : t = 2
                        Case MsgReader.Outlook.RecipientType.Bcc : t = 3
                    End Select
                End If
                d.Recipients.Add(New RecipientData With {.Name = If(r.DisplayName, ""), .Address = If(r.Email, ""), .Type = t})
            Next
            For Each o In m.Attachments
                Dim a = TryCast(o, MsgReader.Outlook.Storage.Attachment)
                If a IsNot Nothing Then
                    d.Attachments.Add(New AttachmentData With {.FileName = If(a.FileName, "attachment"), .DisplayName = If(a.FileName, ""),
                        .ContentId = If(a.ContentId, ""), .MimeType = If(a.MimeType, ""), .Data = If(a.Data, New Byte() {})})
                Else
                    Dim em = TryCast(o, MsgReader.Outlook.Storage.Message)
                    If em IsNot Nothing Then
                        Dim strName = StoreManager.SafeName(If(em.Subject, "message")) & ".msg"
                        Using ms As New MemoryStream()
                            WriteMsgStream(ItemFromEmbedded(em), ms)
                            d.Attachments.Add(New AttachmentData With {.FileName = strName, .DisplayName = If(em.Subject, ""), .AttachType = 5, .Data = ms.ToArray()})
                        End Using
                    End If
                End If
            Next
            d.SetProp("To", JoinRecipients(d, 1))
            d.SetProp("CC", JoinRecipients(d, 2))
            d.SetProp("BCC", JoinRecipients(d, 3))
            ReadUserProps(d, m)
        End Sub

        ''' <summary>
        ''' The item's user properties and message class, kept in the .msg as Outlook keeps them (named
        ''' properties, which MsgKit writes by number only): here one private string property holding
        ''' them as the store's XML.
        ''' </summary>
        Private Const USERPROPS_ID As String = "6A01"

        Private Sub ReadUserProps(d As ItemData, m As MsgReader.Outlook.Storage.Message)
            Dim strXml = TryCast(m.GetMapiProperty(USERPROPS_ID), String)
            If String.IsNullOrEmpty(strXml) Then Exit Sub
            Dim x = ItemData.FromXml(System.Xml.Linq.XElement.Parse(strXml))
            d.MessageClass = x.MessageClass
            d.UserProps.AddRange(x.UserProps)
        End Sub

        Private Sub WriteUserProps(d As ItemData, ms As MemoryStream)
            Dim x As New ItemData With {.MessageClass = d.MessageClass}
            x.UserProps.AddRange(d.UserProps)
            Dim b = System.Text.Encoding.Unicode.GetBytes(x.ToXml().ToString())
            ms.Position = 0
            Using root = OpenMcdf.RootStorage.Open(ms, OpenMcdf.StorageModeFlags.LeaveOpen)
                Using st = root.CreateStream("__substg1.0_" & USERPROPS_ID & "001F")
                    st.Write(b, 0, b.Length)
                End Using
                root.Flush(True)
            End Using
        End Sub

        Private Function ItemFromEmbedded(em As MsgReader.Outlook.Storage.Message) As ItemData
            Dim d As New ItemData
            FillFromMsg(d, em)
            Return d
        End Function

        Public Function JoinRecipients(d As ItemData, intType As Integer) As String
            Return String.Join("; ", d.Recipients.Where(Function(r) r.Type = intType).Select(Function(r) If(r.Name <> "", r.Name, r.Address)))
        End Function

        Public Function ReadEml(strFile As String) As ItemData
            Dim m = MimeKit.MimeMessage.Load(strFile)
            Return FromMime(m)
        End Function

        Public Function FromMime(m As MimeKit.MimeMessage) As ItemData
            Dim d As New ItemData
            d.MessageClass = "IPM.Note"
            d.SetProp("Subject", If(m.Subject, ""))
            d.SetProp("Body", If(m.TextBody, ""))
            If m.HtmlBody IsNot Nothing Then d.SetProp("HTMLBody", m.HtmlBody)
            Dim mb = m.From.Mailboxes.FirstOrDefault()
            If mb IsNot Nothing Then
                d.SetProp("SenderName", If(mb.Name, ""))
                d.SetProp("SenderEmailAddress", If(mb.Address, ""))
            End If
            d.SetProp("SentOn", m.Date.LocalDateTime)
            d.SetProp("ReceivedTime", m.Date.LocalDateTime)
            d.SetProp("CreationTime", m.Date.LocalDateTime)
            If m.MessageId IsNot Nothing Then d.SetProp("InternetMessageId", m.MessageId)
            Dim sw As New StringWriter
            For Each h In m.Headers : sw.WriteLine(h.ToString()) : Next
            d.SetProp("TransportMessageHeaders", sw.ToString())
            AddMime(d, m.To, 1) : AddMime(d, m.Cc, 2) : AddMime(d, m.Bcc, 3)
            For Each p In m.Attachments
                Using ms As New MemoryStream()
                    Dim mp = TryCast(p, MimeKit.MimePart)
                    If mp IsNot Nothing Then
                        mp.Content.DecodeTo(ms)
                        d.Attachments.Add(New AttachmentData With {.FileName = If(mp.FileName, "attachment"), .DisplayName = If(mp.FileName, ""),
                            .ContentId = If(mp.ContentId, ""), .MimeType = mp.ContentType.MimeType, .Data = ms.ToArray()})
                    ElseIf TypeOf p Is MimeKit.MessagePart Then
                        DirectCast(p, MimeKit.MessagePart).Message.WriteTo(ms)
                        d.Attachments.Add(New AttachmentData With {.FileName = "message.eml", .MimeType = "message/rfc822", .AttachType = 5, .Data = ms.ToArray()})
                    End If
                End Using
            Next
            d.SetProp("To", JoinRecipients(d, 1))
            d.SetProp("CC", JoinRecipients(d, 2))
            d.SetProp("BCC", JoinRecipients(d, 3))
            Return d
        End Function

        Private Sub AddMime(d As ItemData, l As MimeKit.InternetAddressList, t As Integer)
            For Each a In l.Mailboxes
                d.Recipients.Add(New RecipientData With {.Name = If(a.Name, ""), .Address = If(a.Address, ""), .Type = t})
            Next
        End Sub

        Public Sub WriteMsg(d As ItemData, strFile As String)
            Using fs As New FileStream(strFile, FileMode.Create, FileAccess.Write)
                WriteMsgStream(d, fs)
            End Using
        End Sub

        Public Sub WriteMsgStream(d As ItemData, s As Stream)
            Dim strSenderAddress = CStr(d.GetProp("SenderEmailAddress", ""))
            Dim strSenderName = CStr(d.GetProp("SenderName", ""))
            Dim sender As New MsgKit.Sender(strSenderAddress, strSenderName, MsgKit.Enums.AddressType.Smtp, MsgKit.Enums.MessageFormat.TextAndHtml, False, True)
            Using em As New MsgKit.Email(sender, CStr(d.GetProp("Subject", "")), False, False, False)
                For Each r In d.Recipients
                    Select Case r.Type
                        Case 2 : em.Recipients.AddCc(r.Address, r.Name, MsgKit.Enums.AddressType.Smtp, MsgKit.Enums.MapiObjectType.MAPI_MAILUSER, MsgKit.Enums.RecipientRowDisplayType.MessagingUser)
                        Case 3 : em.Recipients.AddBcc(r.Address, r.Name, MsgKit.Enums.AddressType.Smtp, MsgKit.Enums.MapiObjectType.MAPI_MAILUSER, MsgKit.Enums.RecipientRowDisplayType.MessagingUser)
                        Case Else : em.Recipients.AddTo(r.Address, r.Name, MsgKit.Enums.AddressType.Smtp, MsgKit.Enums.MapiObjectType.MAPI_MAILUSER, MsgKit.Enums.RecipientRowDisplayType.MessagingUser)
                    End Select
                Next
                em.BodyText = CStr(d.GetProp("Body", ""))
                Dim strHtml = CStr(d.GetProp("HTMLBody", ""))
                If strHtml <> "" Then em.BodyHtml = strHtml
                Dim o = d.GetProp("SentOn")
                If o IsNot Nothing Then em.SentOn = CDate(o).ToUniversalTime()
                o = d.GetProp("ReceivedTime")
                If o IsNot Nothing Then em.ReceivedOn = CDate(o).ToUniversalTime()
                Dim strId = CStr(d.GetProp("InternetMessageId", ""))
                If strId <> "" Then em.InternetMessageId = strId
                Dim k = 0
                For Each a In d.Attachments
                    Dim ms As New MemoryStream(a.Data)
                    em.Attachments.Add(ms, If(a.FileName <> "", a.FileName, "attachment" & k), -1, a.ContentId <> "", If(a.ContentId = "", Nothing, a.ContentId))
                    k += 1
                Next
                If d.UserProps.Count = 0 AndAlso d.MessageClass = "IPM.Note" Then
                    em.Save(s)
                Else
                    Using ms As New MemoryStream()
                        em.Save(ms)
                        WriteUserProps(d, ms)
                        ms.WriteTo(s)
                    End Using
                End If
            End Using
        End Sub

        Public Function ToMime(d As ItemData) As MimeKit.MimeMessage
            Dim m As New MimeKit.MimeMessage()
            Dim strAddr = CStr(d.GetProp("SenderEmailAddress", ""))
            If strAddr <> "" OrElse CStr(d.GetProp("SenderName", "")) <> "" Then m.From.Add(New MimeKit.MailboxAddress(CStr(d.GetProp("SenderName", "")), strAddr))
            For Each r In d.Recipients
                Dim a As New MimeKit.MailboxAddress(r.Name, r.Address)
                Select Case r.Type
                    Case 2 : m.Cc.Add(a)
                    Case 3 : m.Bcc.Add(a)
                    Case Else : m.To.Add(a)
                End Select
            Next
            m.Subject = CStr(d.GetProp("Subject", ""))
            Dim o = d.GetProp("SentOn")
            If o IsNot Nothing Then m.Date = New DateTimeOffset(CDate(o))
            Dim b As New MimeKit.BodyBuilder With {.TextBody = CStr(d.GetProp("Body", ""))}
            Dim strHtml = CStr(d.GetProp("HTMLBody", ""))
            If strHtml <> "" Then b.HtmlBody = strHtml
            For Each a In d.Attachments
                Dim e = If(a.ContentId <> "", b.LinkedResources.Add(a.FileName, a.Data), b.Attachments.Add(a.FileName, a.Data))
                If a.ContentId <> "" Then e.ContentId = a.ContentId
            Next
            m.Body = b.ToMessageBody()
            Return m
        End Function

        Public Sub WriteEml(d As ItemData, strFile As String)
            ToMime(d).WriteTo(strFile)
        End Sub
    End Module
End Namespace
