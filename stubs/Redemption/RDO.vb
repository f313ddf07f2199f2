' Stand-in for Redemption's RDO library (RDOSession, RDOStores/RDOStore/RDOPstStore, RDOFolders/
' RDOFolder, RDOItems, RDOMail, RDOAttachments, RDORecipients) over the local store shared with the
' Outlook stand-in (see ../Microsoft.Office.Interop.Outlook/LocalStore.vb). A .pst created here is
' the stand-in's own format, not Outlook's; a real Outlook .pst is opened read-only via readpst.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports LocalMailStore
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace Redemption

    Public Enum rdoItemType As Integer
        olMailItem = 0
        olAppointmentItem = 1
        olContactItem = 2
        olTaskItem = 3
        olJournalItem = 4
        olNoteItem = 5
        olPostItem = 6
        olDistributionListItem = 7
    End Enum

    Public Enum rdoSaveAsType As Integer
        olTXT = 0
        olRTF = 1
        olTemplate = 2
        olMSG = 3
        olDoc = 4
        olHTML = 5
        olVCard = 6
        olVCal = 7
        olICal = 8
        olMSGUnicode = 9
        olMHTML = 10
        olRFC822 = 1024
    End Enum

    Public Enum rdoStoreType As Integer
        olStoreDefault = 1
        olStoreUnicode = 2
        olStoreANSI = 3
    End Enum

    Public Enum rdoDefaultFolders As Integer
        olFolderDeletedItems = 3
        olFolderOutbox = 4
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderCalendar = 9
        olFolderContacts = 10
        olFolderJournal = 11
        olFolderNotes = 12
        olFolderTasks = 13
        olFolderDrafts = 16
        olFolderJunk = 23
    End Enum

    ''' <summary>A MAPI session: the profile's stores plus the .pst files added to it.</summary>
    <ComVisible(True), ProgId("Redemption.RDOSession")>
    Partial Public Class RDOSession
        Private m_LoggedOn As Boolean
        Private m_PstStore As StoreData
        Friend ReadOnly App As New Outlook.Application()

        Public Property AuthKey As String = ""
        Private m_MapiObject As Object

        ''' <summary>Set to Outlook's Session.MAPIOBJECT: the session then shares Outlook's profile (logged on).</summary>
        Public Property MAPIOBJECT As Object
            Get
                Return m_MapiObject
            End Get
            Set(value As Object)
                m_MapiObject = value
                If value IsNot Nothing Then StoreManager.Logon() : m_LoggedOn = True
            End Set
        End Property

        Public ReadOnly Property LoggedOn As Boolean
            Get
                Return m_LoggedOn
            End Get
        End Property

        Public ReadOnly Property Version As String
            Get
                Return "6.0.0.0"
            End Get
        End Property

        Public Sub Logon(Optional ProfileName As Object = Nothing, Optional Password As Object = Nothing, Optional ShowDialog As Object = Nothing,
                         Optional NewSession As Object = Nothing, Optional ParentWindowHandle As Object = Nothing, Optional NoMailbox As Object = Nothing)
            StoreManager.Logon()
            m_LoggedOn = True
        End Sub

        ''' <summary>Logs on to a session whose only store is the given .pst (created if absent).</summary>
        Public Function LogonPstStore(Path As String, Optional Format As Object = Nothing, Optional DisplayName As Object = Nothing,
                                      Optional Password As Object = Nothing, Optional Encryption As Object = Nothing) As RDOStore
            Dim strName = If(DisplayName Is Nothing OrElse TypeOf DisplayName Is Missing, "", CStr(DisplayName))
            m_PstStore = StoreManager.AddPst(Path, strName)
            m_LoggedOn = True
            Return New RDOStore(m_PstStore, Me)
        End Function

        Public Sub Logoff()
            For Each s In StoreManager.Stores.ToList()
                If s.IsPst Then s.SavePst()
            Next
            If m_PstStore IsNot Nothing Then StoreManager.RemoveStore(m_PstStore) : m_PstStore = Nothing
            m_LoggedOn = False
        End Sub

        Private Sub EnsureLogon()
            If Not m_LoggedOn Then Throw New COMException("The session is not logged on.", &H80040111)
        End Sub

        Public ReadOnly Property Stores As RDOStores
            Get
                EnsureLogon()
                Return New RDOStores(Me)
            End Get
        End Property

        Public ReadOnly Property CurrentUser As RDOAddressEntry
            Get
                Return New RDOAddressEntry(StoreManager.CurrentUserName, StoreManager.CurrentUserAddress)
            End Get
        End Property

        Public Function GetDefaultFolder(FolderType As Integer) As RDOFolder
            EnsureLogon()
            If m_PstStore IsNot Nothing AndAlso Not StoreManager.Stores.Any(Function(s) s.IsDefault) Then
                Return New RDOStore(m_PstStore, Me).GetDefaultFolder(FolderType)
            End If
            Return New RDOFolder(StoreManager.GetDefaultFolder(FolderType), Me)
        End Function

        Public Function GetFolderFromID(EntryIDFolder As String, Optional EntryIDStore As Object = Nothing, Optional Flags As Object = Nothing) As RDOFolder
            EnsureLogon()
            Dim f = StoreManager.FindFolder(EntryIDFolder, ArgText(EntryIDStore))
            If f Is Nothing Then Throw New COMException("Error in IMsgStore.OpenEntry: MAPI_E_NOT_FOUND", &H8004010F)
            Return New RDOFolder(f, Me)
        End Function

        Public Function GetMessageFromID(EntryIDMessage As String, Optional EntryIDStore As Object = Nothing, Optional Flags As Object = Nothing) As RDOMail
            EnsureLogon()
            Dim i = StoreManager.FindItem(EntryIDMessage, ArgText(EntryIDStore))
            If i Is Nothing Then Throw New COMException("Error in IMsgStore.OpenEntry: MAPI_E_NOT_FOUND", &H8004010F)
            Return RDOMail.Wrap(i, Me)
        End Function

        ''' <summary>The RDO object of an Outlook item or folder (the same local-store entry).</summary>
        Public Function GetRDOObjectFromOutlookObject(OutlookObject As Object) As Object
            EnsureLogon()
            If TypeOf OutlookObject Is Outlook.OutlookItem Then Return RDOMail.Wrap(DirectCast(OutlookObject, Outlook.OutlookItem).StoreItem, Me)
            If TypeOf OutlookObject Is Outlook.MAPIFolder Then Return New RDOFolder(DirectCast(OutlookObject, Outlook.MAPIFolder).StoreFolder, Me)
            Throw New COMException("The object is not an Outlook item or folder", &H80070057)
        End Function

        ''' <summary>"\\Store\Folder\Sub" to a folder; Nothing when there is none.</summary>
        Public Function GetFolderFromPath(Path As String) As RDOFolder
            EnsureLogon()
            Dim f = StoreManager.FindFolderByPath(Path)
            If f Is Nothing Then Throw New COMException("Could not open folder " & Path, &H8004010F)
            Return New RDOFolder(f, Me)
        End Function

        Public Function GetStoreFromID(EntryIDStore As String, Optional Flags As Object = Nothing) As RDOStore
            Dim s = StoreManager.FindStore(EntryIDStore)
            If s Is Nothing Then Throw New COMException("MAPI_E_NOT_FOUND", &H8004010F)
            Return New RDOStore(s, Me)
        End Function

        ''' <summary>A message read from a .msg (or .eml) file; Save writes it back to that file.</summary>
        Public Function GetMessageFromMsgFile(FileName As String, Optional CreateNew As Object = Nothing) As RDOMail
            Dim blnNew = CreateNew IsNot Nothing AndAlso Not TypeOf CreateNew Is Missing AndAlso CBool(CreateNew)
            Dim d As ItemData
            If blnNew OrElse Not File.Exists(FileName) Then
                If Not blnNew Then Throw New COMException("File not found: " & FileName, &H80030002)
                d = New ItemData With {.MessageClass = "IPM.Note"}
            Else
                d = MsgFiles.ReadFile(FileName)
            End If
            Dim m = RDOMail.Wrap(d, Me)
            m.MsgFile = FileName
            Return m
        End Function

        Public Function CreateMessageFromMsgFile(FileName As String, Optional MessageClass As Object = Nothing, Optional FileFormat As Object = Nothing) As RDOMail
            Dim d As New ItemData With {.MessageClass = If(ArgText(MessageClass) = "", "IPM.Note", ArgText(MessageClass))}
            Dim m = RDOMail.Wrap(d, Me)
            m.MsgFile = FileName
            Return m
        End Function

        Friend Shared Function ArgText(o As Object) As String
            If o Is Nothing OrElse TypeOf o Is Missing Then Return ""
            Return CStr(o)
        End Function
    End Class

    Public Class RDOAddressEntry
        Public Sub New(strName As String, strAddress As String)
            Name = strName : SMTPAddress = strAddress : Address = strAddress
        End Sub
        Public Property Name As String
        Public Property Address As String
        Public Property SMTPAddress As String
        Public Property BusinessTelephoneNumber As String = ""
        Public Property MobileTelephoneNumber As String = ""
        Public Sub Cleanup()
        End Sub
        Public ReadOnly Property Type As String
            Get
                Return "SMTP"
            End Get
        End Property
    End Class

    Public Class RDOStores
        Implements IEnumerable
        Private ReadOnly m_Session As RDOSession
        Friend Sub New(s As RDOSession)
            m_Session = s
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return StoreManager.Stores.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As RDOStore
            Get
                If TypeOf Index Is String Then Return New RDOStore(StoreManager.Stores.First(Function(s) String.Equals(s.DisplayName, CStr(Index), StringComparison.OrdinalIgnoreCase)), m_Session)
                Return New RDOStore(StoreManager.Stores(CInt(Index) - 1), m_Session)
            End Get
        End Property

        Public ReadOnly Property DefaultStore As RDOStore
            Get
                Return New RDOStore(StoreManager.DefaultStore, m_Session)
            End Get
        End Property

        ''' <summary>Opens the .pst (creating it when absent) and adds it to the session.</summary>
        Public Function AddPSTStore(Path As String, Optional Format As Object = Nothing, Optional DisplayName As Object = Nothing,
                                    Optional Password As Object = Nothing, Optional Encryption As Object = Nothing) As RDOStore
            Return New RDOStore(StoreManager.AddPst(Path, RDOSession.ArgText(DisplayName)), m_Session)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return StoreManager.Stores.Select(Function(s) New RDOStore(s, m_Session)).ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>A store; for a .pst it is also Redemption's RDOPstStore (PstPath).</summary>
    Public Class RDOStore
        Friend ReadOnly Data As StoreData
        Private ReadOnly m_Session As RDOSession
        Friend Sub New(d As StoreData, s As RDOSession)
            Data = d : m_Session = s
        End Sub

        Public Property Name As String
            Get
                Return Data.DisplayName
            End Get
            Set(value As String)
                Data.DisplayName = value : Data.Root.Name = value
                If Data.IsPst Then Data.SavePst()
            End Set
        End Property

        Public ReadOnly Property StoreID As String
            Get
                Return Data.StoreID
            End Get
        End Property

        Public ReadOnly Property EntryID As String
            Get
                Return Data.StoreID
            End Get
        End Property

        Public ReadOnly Property PstPath As String
            Get
                Return If(Data.IsPst, Data.FilePath, "")
            End Get
        End Property

        Public ReadOnly Property StoreKind As Integer
            Get
                Return If(Data.IsPst, 1, 0) ' skPstAnsi/skPstUnicode vs primary
            End Get
        End Property

        Public ReadOnly Property IPMRootFolder As RDOFolder
            Get
                Return New RDOFolder(Data.Root, m_Session)
            End Get
        End Property

        Public ReadOnly Property RootFolder As RDOFolder
            Get
                Return New RDOFolder(Data.Root, m_Session)
            End Get
        End Property

        Public Function GetDefaultFolder(FolderType As Integer) As RDOFolder
            If Data.IsDefault Then Return New RDOFolder(StoreManager.GetDefaultFolder(FolderType), m_Session)
            For Each f In Data.Root.Folders
                If f.DefaultFolderType = FolderType Then Return New RDOFolder(f, m_Session)
            Next
            Throw New COMException("MAPI_E_NOT_FOUND", &H8004010F)
        End Function

        Public Function GetFolderFromPath(Path As String) As RDOFolder
            Dim f = Data.Root
            For Each p In Path.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
                f = f.FindChild(p)
                If f Is Nothing Then Throw New COMException("Could not open folder " & Path, &H8004010F)
            Next
            Return New RDOFolder(f, m_Session)
        End Function

        ''' <summary>Takes the .pst out of the session (its file stays).</summary>
        Public Sub Remove()
            StoreManager.RemoveStore(Data)
        End Sub
    End Class

    Public Class RDOFolder
        Friend ReadOnly Data As FolderData
        Private ReadOnly m_Session As RDOSession
        Friend Sub New(d As FolderData, s As RDOSession)
            Data = d : m_Session = s
        End Sub

        Public Property Name As String
            Get
                Return Data.Name
            End Get
            Set(value As String)
                Data.Rename(value)
            End Set
        End Property

        Public Property Description As String
            Get
                Return Data.Description
            End Get
            Set(value As String)
                Data.Description = value
            End Set
        End Property

        Public ReadOnly Property EntryID As String
            Get
                Return Data.EntryID
            End Get
        End Property

        Public ReadOnly Property StoreID As String
            Get
                Return Data.Store.StoreID
            End Get
        End Property

        Public ReadOnly Property Store As RDOStore
            Get
                Return New RDOStore(Data.Store, m_Session)
            End Get
        End Property

        Public ReadOnly Property FolderPath As String
            Get
                Return Data.FolderPath
            End Get
        End Property

        Public ReadOnly Property Parent As RDOFolder
            Get
                If Data.Parent Is Nothing Then Return Nothing
                Return New RDOFolder(Data.Parent, m_Session)
            End Get
        End Property

        Public ReadOnly Property Folders As RDOFolders
            Get
                Return New RDOFolders(Data, m_Session)
            End Get
        End Property

        Public ReadOnly Property Items As RDOItems
            Get
                Return New RDOItems(Data, m_Session, Nothing)
            End Get
        End Property

        Public ReadOnly Property UnreadCount As Integer
            Get
                Return Data.Items.Where(Function(i) CBool(i.GetProp("UnRead", False))).Count()
            End Get
        End Property

        Public Property ContainerClass As String
            Get
                Return Data.ContainerClass
            End Get
            Set(value As String)
                Data.ContainerClass = value
            End Set
        End Property

        Public ReadOnly Property DefaultMessageClass As String
            Get
                Return New Outlook.MAPIFolder(Data, m_Session.App).DefaultMessageClass
            End Get
        End Property

        Public ReadOnly Property DefaultItemType As Integer
            Get
                Return CInt(New Outlook.MAPIFolder(Data, m_Session.App).DefaultItemType)
            End Get
        End Property

        Public ReadOnly Property FolderKind As Integer
            Get
                Return If(Data.Parent Is Nothing, 0, 1) ' fkRoot / fkGeneric
            End Get
        End Property

        Public Sub Delete()
            Data.Delete()
        End Sub

        Public Function CopyTo(DestinationFolder As RDOFolder) As RDOFolder
            Dim f = CopyFolder(Data, DestinationFolder.Data)
            Return New RDOFolder(f, m_Session)
        End Function

        Private Shared Function CopyFolder(src As FolderData, dest As FolderData) As FolderData
            Dim f = If(dest.FindChild(src.Name), dest.AddFolder(src.Name, src.ContainerClass))
            For Each i In src.Items.ToList() : i.CopyTo(f) : Next
            For Each c In src.Folders.ToList() : CopyFolder(c, f) : Next
            Return f
        End Function

        Public Sub MoveTo(DestinationFolder As RDOFolder)
            CopyFolder(Data, DestinationFolder.Data)
            Data.Delete()
        End Sub
    End Class

    Public Class RDOFolders
        Implements IEnumerable
        Private ReadOnly m_Parent As FolderData
        Private ReadOnly m_Session As RDOSession
        Private m_Pos As Integer
        Friend Sub New(parent As FolderData, s As RDOSession)
            m_Parent = parent : m_Session = s
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Parent.Folders.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As RDOFolder
            Get
                If TypeOf Index Is String Then
                    Dim f = m_Parent.FindChild(CStr(Index))
                    If f Is Nothing Then Throw New COMException("MAPI_E_NOT_FOUND", &H8004010F)
                    Return New RDOFolder(f, m_Session)
                End If
                Return New RDOFolder(m_Parent.Folders(CInt(Index) - 1), m_Session)
            End Get
        End Property

        Private Shared Function ClassOf(FolderType As Object) As String
            If FolderType Is Nothing OrElse TypeOf FolderType Is Missing Then Return ""
            If TypeOf FolderType Is String Then Return CStr(FolderType)
            Select Case CInt(FolderType)
                Case 9 : Return "IPF.Appointment"
                Case 10 : Return "IPF.Contact"
                Case 11 : Return "IPF.Journal"
                Case 12 : Return "IPF.StickyNote"
                Case 13 : Return "IPF.Task"
                Case Else : Return "IPF.Note"
            End Select
        End Function

        ''' <summary>FolderType: an olFolder* number or a container class ("IPF.Note").</summary>
        Public Function Add(Name As String, Optional FolderType As Object = Nothing) As RDOFolder
            Return New RDOFolder(m_Parent.AddFolder(Name, ClassOf(FolderType)), m_Session)
        End Function

        ''' <summary>The sub-folder of that name, added when absent.</summary>
        Public Function OpenOrAdd(Name As String, Optional FolderType As Object = Nothing) As RDOFolder
            Dim f = m_Parent.FindChild(Name)
            If f IsNot Nothing Then Return New RDOFolder(f, m_Session)
            Return Add(Name, FolderType)
        End Function

        Public Sub Remove(Index As Integer)
            m_Parent.Folders(Index - 1).Delete()
        End Sub

        Public Function GetFirst() As RDOFolder
            m_Pos = 0
            Return GetNext()
        End Function

        Public Function GetNext() As RDOFolder
            If m_Pos >= m_Parent.Folders.Count Then Return Nothing
            m_Pos += 1
            Return New RDOFolder(m_Parent.Folders(m_Pos - 1), m_Session)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Parent.Folders.Select(Function(f) New RDOFolder(f, m_Session)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class RDOItems
        Implements IEnumerable
        Private ReadOnly m_Folder As FolderData
        Private ReadOnly m_Session As RDOSession
        Private ReadOnly m_Filter As ItemFilter
        Private m_SortField As String = ""
        Private m_SortDesc As Boolean
        Private m_Pos As Integer
        Private m_FindFilter As ItemFilter
        Private m_FindPos As Integer

        Friend Sub New(f As FolderData, s As RDOSession, filter As ItemFilter)
            m_Folder = f : m_Session = s : m_Filter = filter
        End Sub

        Private Function List() As List(Of ItemData)
            Dim l As IEnumerable(Of ItemData) = m_Folder.Items
            If m_Filter IsNot Nothing Then l = l.Where(Function(i) m_Filter.Matches(i))
            Dim r = l.ToList()
            If m_SortField <> "" Then
                Dim fld = m_SortField
                r = r.OrderBy(Function(i) ItemFilter.FieldValue(i, fld), New ItemFilter.ValueComparer()).ToList()
                If m_SortDesc Then r.Reverse()
            End If
            Return r
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As RDOMail
            Get
                Dim l = List()
                If TypeOf Index Is String Then
                    Dim i = l.FirstOrDefault(Function(x) String.Equals(CStr(x.GetProp("Subject", "")), CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If i Is Nothing Then Throw New COMException("MAPI_E_NOT_FOUND", &H8004010F)
                    Return RDOMail.Wrap(i, m_Session)
                End If
                Return RDOMail.Wrap(l(CInt(Index) - 1), m_Session)
            End Get
        End Property

        ''' <summary>A new, unsaved item of the given type or message class.</summary>
        Public Function Add(Optional Type As Object = Nothing) As RDOMail
            Dim strClass As String
            If Type Is Nothing OrElse TypeOf Type Is Missing Then
                strClass = New Outlook.MAPIFolder(m_Folder, m_Session.App).DefaultMessageClass
            ElseIf TypeOf Type Is String Then
                strClass = CStr(Type)
            Else
                strClass = Outlook.OutlookItem.ClassOfType(CType(CInt(Type), Outlook.OlItemType))
            End If
            Return RDOMail.Wrap(New ItemData With {.MessageClass = strClass, .Folder = m_Folder}, m_Session)
        End Function

        Public Sub Remove(Index As Integer)
            List()(Index - 1).Delete()
        End Sub

        ''' <summary>Redemption SQL ("Subject LIKE '%x%' AND ..."), Outlook's [Field] syntax, or @SQL=.</summary>
        Public Function Restrict(Filter As String) As RDOItems
            Dim f = ItemFilter.Parse(Filter)
            Dim r As New RDOItems(m_Folder, m_Session, If(m_Filter Is Nothing, f, ItemFilter.AndAlso_(m_Filter, f)))
            r.m_SortField = m_SortField : r.m_SortDesc = m_SortDesc
            Return r
        End Function

        Public Sub Sort(Columns As String, Optional Descending As Object = Nothing)
            m_SortField = If(Columns, "").Trim().Trim("["c, "]"c)
            m_SortDesc = Descending IsNot Nothing AndAlso Not TypeOf Descending Is Missing AndAlso CBool(Descending)
        End Sub

        Public Function Find(Filter As String) As RDOMail
            m_FindFilter = ItemFilter.Parse(Filter)
            m_FindPos = 0
            Return FindNext()
        End Function

        Public Function FindNext() As RDOMail
            If m_FindFilter Is Nothing Then Return Nothing
            Dim l = List()
            While m_FindPos < l.Count
                m_FindPos += 1
                If m_FindFilter.Matches(l(m_FindPos - 1)) Then Return RDOMail.Wrap(l(m_FindPos - 1), m_Session)
            End While
            Return Nothing
        End Function

        Public Function GetFirst() As RDOMail
            m_Pos = 0
            Return GetNext()
        End Function

        Public Function GetNext() As RDOMail
            Dim l = List()
            If m_Pos >= l.Count Then Return Nothing
            m_Pos += 1
            Return RDOMail.Wrap(l(m_Pos - 1), m_Session)
        End Function

        Public Function GetLast() As RDOMail
            Dim l = List()
            If l.Count = 0 Then Return Nothing
            m_Pos = l.Count
            Return RDOMail.Wrap(l(l.Count - 1), m_Session)
        End Function

        ''' <summary>A MAPITable over these items (ExecSQL).</summary>
        Public ReadOnly Property MAPITable As Global.MAPITable
            Get
                Return New Global.MAPITable With {.Item = Me}
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List().Select(Function(i) RDOMail.Wrap(i, m_Session)).ToList().GetEnumerator()
        End Function
    End Class
End Namespace
