' Stand-in for Redemption's RDOMail (and the other RDO item kinds, which callers reach through the
' same late-bound members): fields, recipients, attachments, Import/SaveAs of .msg and .eml files,
' Fields() by MAPI tag or name, CopyTo/Move between folders of the local store.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports LocalMailStore
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace Redemption

    Partial Public Class RDOMail
        Inherits Outlook.MessageItemBase
        Private ReadOnly m_Session As RDOSession
        ''' <summary>The .msg file this message was read from (GetMessageFromMsgFile); Save writes it.</summary>
        Friend MsgFile As String = ""

        Friend Sub New(d As ItemData, s As RDOSession)
            MyBase.New(d, s.App)
            m_Session = s
        End Sub

        Friend Shared Function Wrap(d As ItemData, s As RDOSession) As RDOMail
            Return New RDOMail(d, s)
        End Function

        Public Shadows ReadOnly Property Parent As RDOFolder
            Get
                If Data.Folder Is Nothing Then Return Nothing
                Return New RDOFolder(Data.Folder, m_Session)
            End Get
        End Property

        Public ReadOnly Property Store As RDOStore
            Get
                If Data.Folder Is Nothing Then Return Nothing
                Return New RDOStore(Data.Folder.Store, m_Session)
            End Get
        End Property

        ''' <summary>The Reply-To recipients: the local store keeps no Reply-To, so a stored mail has none.</summary>
        Public ReadOnly Property ReplyRecipients As Outlook.Recipients
            Get
                Return New Outlook.Recipients(New ItemData(), Nothing)
            End Get
        End Property

        Public ReadOnly Property StoreID As String
            Get
                If Data.Folder Is Nothing Then Return ""
                Return Data.Folder.Store.StoreID
            End Get
        End Property

        Public Shadows Property ReceivedTime As Date
            Get
                Return MyBase.ReceivedTime
            End Get
            Set(value As Date)
                Data.SetProp("ReceivedTime", value)
            End Set
        End Property

        Public Shadows Property SentOn As Date
            Get
                Return MyBase.SentOn
            End Get
            Set(value As Date)
                Data.SetProp("SentOn", value)
            End Set
        End Property

        Public Shadows Property CreationTime As Date
            Get
                Return MyBase.CreationTime
            End Get
            Set(value As Date)
                Data.SetProp("CreationTime", value)
            End Set
        End Property

        Public Property Sent As Boolean
            Get
                Return Data.GetProp("SentOn") IsNot Nothing OrElse CBool(Data.GetProp("Sent", False))
            End Get
            Set(value As Boolean)
                Data.SetProp("Sent", value)
            End Set
        End Property

        ''' <summary>Appointment fields, for the RDOAppointmentItem a calendar item is in Redemption.</summary>
        Public Property Start As Date
            Get
                Return GetD("Start")
            End Get
            Set(value As Date)
                SetV("Start", value)
            End Set
        End Property

        Public Property [End] As Date
            Get
                Return GetD("End")
            End Get
            Set(value As Date)
                SetV("End", value)
            End Set
        End Property

        Public Property Location As String
            Get
                Return GetS("Location")
            End Get
            Set(value As String)
                SetV("Location", value)
            End Set
        End Property

        Public ReadOnly Property HasAttachments As Boolean
            Get
                Return Data.Attachments.Count > 0
            End Get
        End Property

        Public ReadOnly Property SenderEmailAddressType As String
            Get
                Return "SMTP"
            End Get
        End Property

        Public Property RTFBody As String
            Get
                Return GetS("RTFBody")
            End Get
            Set(value As String)
                SetV("RTFBody", value)
            End Set
        End Property

        ''' <summary>Writes the message: into its folder, or back to its .msg file.</summary>
        Public Overrides Sub Save()
            If Data.Folder Is Nothing AndAlso MsgFile <> "" Then
                Data.SetProp("LastModificationTime", Date.Now)
                MsgFiles.WriteMsg(Data, MsgFile)
                Exit Sub
            End If
            MyBase.Save()
        End Sub

        ''' <summary>A saved copy in the given folder.</summary>
        Public Function CopyTo(DestFolder As Object) As RDOMail
            Return Wrap(Data.CopyTo(FolderOf(DestFolder)), m_Session)
        End Function

        Public Shadows Function Move(DestFolder As Object) As RDOMail
            Data.MoveTo(FolderOf(DestFolder))
            Return Me
        End Function

        Private Shared Function FolderOf(o As Object) As FolderData
            Dim r = TryCast(o, RDOFolder)
            If r IsNot Nothing Then Return r.Data
            Dim m = TryCast(o, Outlook.MAPIFolder)
            If m IsNot Nothing Then Return m.StoreFolder
            Throw New ArgumentException("The destination is no folder.")
        End Function

        ''' <summary>Replaces this message's fields with a .msg or .eml file's (Type: olMSG, olRFC822).</summary>
        Public Sub Import(Path As String, Optional Type As Object = Nothing)
            Dim src = MsgFiles.ReadFile(Path)
            Data.Props.Clear()
            For Each kv In src.Props : Data.Props(kv.Key) = kv.Value : Next
            Data.Recipients.Clear() : Data.Recipients.AddRange(src.Recipients)
            Data.Attachments.Clear() : Data.Attachments.AddRange(src.Attachments)
            Data.UserProps.Clear() : Data.UserProps.AddRange(src.UserProps)
        End Sub

        ''' <summary>olMSG/olMSGUnicode: .msg; olRFC822: .eml; else as Outlook's SaveAs.</summary>
        Public Shadows Sub SaveAs(Path As String, Optional Type As Object = Nothing)
            If Type IsNot Nothing AndAlso Not TypeOf Type Is Missing AndAlso CInt(Type) = rdoSaveAsType.olRFC822 Then
                MsgFiles.WriteEml(Data, Path)
                Exit Sub
            End If
            MyBase.SaveAs(Path, Type)
        End Sub

        Private Shared ReadOnly TagNames As New Dictionary(Of Integer, String) From {
            {&H37, "Subject"}, {&H1000, "Body"}, {&H1013, "HTMLBody"}, {&H1009, "RTFBody"}, {&H1A, "MessageClass"},
            {&HC1A, "SenderName"}, {&HC1F, "SenderEmailAddress"}, {&H42, "SentOnBehalfOfName"}, {&H65, "SentRepresentingEmailAddress"},
            {&HE06, "ReceivedTime"}, {&H39, "SentOn"}, {&H3007, "CreationTime"}, {&H3008, "LastModificationTime"},
            {&H7D, "TransportMessageHeaders"}, {&H1035, "InternetMessageId"}, {&HE04, "To"}, {&HE03, "CC"}, {&HE02, "BCC"},
            {&H17, "Importance"}, {&H36, "Sensitivity"}, {&H1090, "FlagStatus"}, {&H3FFA, "LastModifierName"}}

        ''' <summary>A field by MAPI property tag (PR_SUBJECT = &amp;H0037001F …) or by name.</summary>
        Default Public Property Fields(PropTag As Object) As Object
            Get
                Dim strUser = MAPIUtils.PublicStringName(PropTag)
                If strUser IsNot Nothing Then
                    Dim u = UserPropOf(strUser)
                    Return If(u Is Nothing, Nothing, u.Value)
                End If
                Dim strName = FieldName(PropTag)
                Select Case strName
                    Case "To", "CC", "BCC" : Return ItemFilter.FieldValue(Data, strName)
                    Case "HasAttachments" : Return HasAttachments
                    Case "Size" : Return Size
                    Case "EntryID" : Return Data.EntryID
                End Select
                Return Data.GetProp(strName)
            End Get
            Set(value As Object)
                Dim strUser = MAPIUtils.PublicStringName(PropTag)
                If strUser IsNot Nothing Then
                    Dim u = UserPropOf(strUser)
                    If u Is Nothing Then
                        ' olDateTime, olYesNo, olNumber, else olText
                        u = New UserPropData With {.Name = strUser, .Type = If(TypeOf value Is Date, 5, If(TypeOf value Is Boolean, 6, If(value IsNot Nothing AndAlso Not TypeOf value Is String AndAlso IsNumeric(value), 3, 1)))}
                        Data.UserProps.Add(u)
                    End If
                    u.Value = value
                    Exit Property
                End If
                Dim strName = FieldName(PropTag)
                Select Case strName
                    Case "To", "CC", "BCC" : CallByName(Me, strName, CallType.Let, value)
                    Case Else : Data.SetProp(strName, value)
                End Select
            End Set
        End Property

        ''' <summary>The item's user property of that name (a public-strings named property), or Nothing.</summary>
        Private Function UserPropOf(strName As String) As UserPropData
            Return Data.UserProps.Find(Function(u) String.Equals(u.Name, strName, StringComparison.OrdinalIgnoreCase))
        End Function

        Private Shared Function FieldName(PropTag As Object) As String
            Dim intTag As Integer
            If TypeOf PropTag Is String Then
                Dim s = CStr(PropTag)
                If s.StartsWith("http://schemas.microsoft.com/mapi/proptag/0x", StringComparison.OrdinalIgnoreCase) Then
                    intTag = Convert.ToInt32(s.Substring(s.Length - 8), 16)
                ElseIf s.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
                    intTag = Convert.ToInt32(s.Substring(2), 16)
                Else
                    Return s.Substring(s.LastIndexOf("/"c) + 1)
                End If
            Else
                intTag = CInt(PropTag)
            End If
            Dim intId = (intTag >> 16) And &HFFFF
            Dim strName As String = Nothing
            If TagNames.TryGetValue(intId, strName) Then Return strName
            If intId = &HE1B Then Return "HasAttachments"
            If intId = &HE08 Then Return "Size"
            If intId = &HFFF Then Return "EntryID"
            Return "0x" & intId.ToString("X4")
        End Function

        Public Sub Display(Optional Modal As Object = Nothing, Optional ParentWnd As Object = Nothing)
            MyBase.Display(Modal)
        End Sub
    End Class

    ''' <summary>Redemption's Safe*Item: an Outlook item (Item) read without security prompts.</summary>
    Partial Public Class SafeItem
        Private m_Item As Object

        Public Property Item As Object
            Get
                Return m_Item
            End Get
            Set(value As Object)
                m_Item = value
            End Set
        End Property

        Private ReadOnly Property Target As Outlook.OutlookItem
            Get
                Dim o = TryCast(m_Item, Outlook.OutlookItem)
                If o Is Nothing Then Throw New COMException("Item is not set to an Outlook item.")
                Return o
            End Get
        End Property

        Public ReadOnly Property Body As String
            Get
                Return Target.Body
            End Get
        End Property

        Public Property HTMLBody As String
            Get
                Return Target.HTMLBody
            End Get
            Set(value As String)
                Target.HTMLBody = value
            End Set
        End Property

        ''' <summary>Saves the Outlook item (as a body written through the safe item is kept).</summary>
        Public Sub Save()
            CallByName(m_Item, "Save", CallType.Method)
        End Sub

        Public ReadOnly Property SenderName As String
            Get
                Return CStr(Target.StoreItem.GetProp("SenderName", ""))
            End Get
        End Property

        Public ReadOnly Property SenderEmailAddress As String
            Get
                Return CStr(Target.StoreItem.GetProp("SenderEmailAddress", ""))
            End Get
        End Property

        Public ReadOnly Property [To] As String
            Get
                Return MsgFiles.JoinRecipients(Target.StoreItem, 1)
            End Get
        End Property

        Public ReadOnly Property Recipients As Outlook.Recipients
            Get
                Return New Outlook.Recipients(Target.StoreItem, Nothing)
            End Get
        End Property

        Public ReadOnly Property Attachments As Outlook.Attachments
            Get
                Return New Outlook.Attachments(Target.StoreItem)
            End Get
        End Property

        Default Public ReadOnly Property Fields(PropTag As Object) As Object
            Get
                Dim r As New RDOMail(Target.StoreItem, New RDOSession())
                Return r.Fields(PropTag)
            End Get
        End Property

        Public Sub Send()
            CallByName(m_Item, "Send", CallType.Method)
        End Sub

        Public Sub SaveAs(Path As String, Optional Type As Object = Nothing)
            Target.SaveAs(Path, Type)
        End Sub

        Public Sub Import(Path As String, Optional Type As Object = Nothing)
            Dim r As New RDOMail(Target.StoreItem, New RDOSession())
            r.Import(Path, Type)
        End Sub
    End Class
End Namespace
