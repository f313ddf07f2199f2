' Stand-in for Redemption's MAPIUtils and AddressLists: MAPI properties of items by tag or by
' named property, date conversion, delivery of the Outbox, and the contact address lists, over the
' local store shared with the Outlook stand-in.
Imports System.Runtime.InteropServices
Imports LocalMailStore
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace Redemption

    Public Class MAPIUtils
        Public Property AuthKey As String = ""
        Private Shared ReadOnly m_NamedTags As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly m_PublicNames As New Dictionary(Of Integer, String)
        Private Const PS_PUBLIC_STRINGS As String = "{00020329-0000-0000-C000-000000000046}"

        Private Shared Function MailOf(Item As Object) As RDOMail
            Dim r = TryCast(Item, RDOMail)
            If r IsNot Nothing Then Return r
            Dim o = TryCast(Item, Outlook.OutlookItem)
            If o IsNot Nothing Then Return New RDOMail(o.StoreItem, New RDOSession())
            Throw New COMException("The object is no message.")
        End Function

        ''' <summary>A property tag for a named property (one tag per GUID and name, 0x8000 upwards, PT_STRING8 type bits kept by the caller).</summary>
        Public Function GetIDsFromNames(Item As Object, GUID As String, ID As Object, Optional bCreate As Object = Nothing) As Integer
            Dim strKey = GUID & "|" & CStr(ID)
            SyncLock m_NamedTags
                Dim intTag As Integer
                If Not m_NamedTags.TryGetValue(strKey, intTag) Then
                    intTag = (&H8000 + m_NamedTags.Count) << 16
                    m_NamedTags(strKey) = intTag
                    If String.Equals(GUID, PS_PUBLIC_STRINGS, StringComparison.OrdinalIgnoreCase) Then m_PublicNames((intTag >> 16) And &HFFFF) = CStr(ID)
                End If
                Return intTag
            End SyncLock
        End Function

        ''' <summary>The name of the public-strings named property whose tag this is (type bits ignored), or Nothing.</summary>
        Friend Shared Function PublicStringName(PropTag As Object) As String
            If PropTag Is Nothing OrElse TypeOf PropTag Is String OrElse Not IsNumeric(PropTag) Then Return Nothing
            Dim strName As String = Nothing
            SyncLock m_NamedTags
                m_PublicNames.TryGetValue(CInt((CLng(PropTag) >> 16) And &HFFFF), strName)
            End SyncLock
            Return strName
        End Function

        Public Function HrGetOneProp(Item As Object, PropTag As Integer) As Object
            Return MailOf(Item).Fields(PropTag)
        End Function

        Public Function HrSetOneProp(Item As Object, PropTag As Integer, Value As Object, Optional bSave As Object = Nothing) As Integer
            Dim m = MailOf(Item)
            m.Fields(PropTag) = Value
            If bSave IsNot Nothing AndAlso Not TypeOf bSave Is Reflection.Missing AndAlso CBool(bSave) Then m.Save()
            Return 0
        End Function

        Public Function HrGMTToLocal(GMT As Date) As Date
            Return DateTime.SpecifyKind(GMT, DateTimeKind.Utc).ToLocalTime()
        End Function

        Public Function HrLocalToGMT(LocalTime As Date) As Date
            Return DateTime.SpecifyKind(LocalTime, DateTimeKind.Local).ToUniversalTime()
        End Function

        ''' <summary>Delivers what waits in the Outbox: the messages go to Sent Items (there is no transport).</summary>
        Public Sub DeliverNow(Optional Flags As Object = Nothing, Optional ParentWndHandle As Object = Nothing)
            Dim outbox = StoreManager.GetDefaultFolder(4)
            Dim sent = StoreManager.GetDefaultFolder(5)
            For Each i In outbox.Items.ToList()
                If i.GetProp("SentOn") Is Nothing Then i.SetProp("SentOn", Date.Now)
                i.MoveTo(sent)
            Next
        End Sub

        Public Sub Cleanup()
        End Sub
    End Class

    ''' <summary>One address list: a contacts folder (ID is its EntryID).</summary>
    Public Class AddressList
        Friend ReadOnly Folder As FolderData
        Friend Sub New(f As FolderData)
            Folder = f
        End Sub
        Public ReadOnly Property ID As String
            Get
                Return Folder.EntryID
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return Folder.Name
            End Get
        End Property
    End Class

    ''' <summary>The contacts folders of the profile's stores, 0-based as callers index them.</summary>
    Public Class AddressLists
        Implements IEnumerable
        Private ReadOnly m_List As List(Of FolderData)
        Public Sub New()
            StoreManager.Logon()
            m_List = StoreManager.Stores.SelectMany(Function(s) s.Root.AllFolders()).Where(Function(f) f.ContainerClass = "IPF.Contact").ToList()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As AddressList
            Get
                Return New AddressList(m_List(CInt(Index)))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.Select(Function(f) New AddressList(f)).ToList().GetEnumerator()
        End Function
    End Class
End Namespace
