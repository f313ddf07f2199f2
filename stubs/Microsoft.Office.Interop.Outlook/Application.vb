' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): Application, NameSpace,
' Explorer(s), Inspector(s), Selection. The mail data lives in the local store (LocalStore.vb).
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports LocalMailStore

Namespace Microsoft.Office.Interop.Outlook

    Public Class _Application
        Private m_Session As [NameSpace]
        Private ReadOnly m_Explorers As New Explorers(Me)
        Private ReadOnly m_Inspectors As New Inspectors(Me)

        Public Event ItemSend(Item As Object, ByRef Cancel As Boolean)
        Public Event NewMailEx(EntryIDCollection As String)
        Public Event Startup()
        Public Event Quit()
        Public Event ItemLoad(Item As Object)

        Public ReadOnly Property Version As String
            Get
                Return "16.0.0.0"
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return "Outlook"
            End Get
        End Property

        Public ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olApplication
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return DirectCast(Me, Application)
            End Get
        End Property

        Public ReadOnly Property Session As [NameSpace]
            Get
                If m_Session Is Nothing Then m_Session = New [NameSpace](Me)
                Return m_Session
            End Get
        End Property

        Public Function GetNamespace(Type As String) As [NameSpace]
            If Not String.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("Only the MAPI namespace exists.")
            Return Session
        End Function

        Public ReadOnly Property Explorers As Explorers
            Get
                Return m_Explorers
            End Get
        End Property

        Public ReadOnly Property Inspectors As Inspectors
            Get
                Return m_Inspectors
            End Get
        End Property

        ''' <summary>The active explorer; one is opened on the Inbox when there is none.</summary>
        Public Function ActiveExplorer() As Explorer
            If m_Explorers.Count = 0 Then
                m_Explorers.Add(Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox))
            End If
            Return m_Explorers.Item(m_Explorers.Count)
        End Function

        Public Function ActiveInspector() As Inspector
            If m_Inspectors.Count = 0 Then Return Nothing
            Return m_Inspectors.Item(m_Inspectors.Count)
        End Function

        Public Function ActiveWindow() As Object
            Dim i = ActiveInspector()
            If i IsNot Nothing Then Return i
            Return ActiveExplorer()
        End Function

        Public Function CreateItem(ItemType As OlItemType) As Object
            Dim intFolder = OlDefaultFolders.olFolderDrafts
            Select Case ItemType
                Case OlItemType.olAppointmentItem : intFolder = OlDefaultFolders.olFolderCalendar
                Case OlItemType.olContactItem : intFolder = OlDefaultFolders.olFolderContacts
                Case OlItemType.olTaskItem : intFolder = OlDefaultFolders.olFolderTasks
                Case OlItemType.olJournalItem : intFolder = OlDefaultFolders.olFolderJournal
                Case OlItemType.olNoteItem : intFolder = OlDefaultFolders.olFolderNotes
            End Select
            Dim d As New ItemData With {.MessageClass = OutlookItem.ClassOfType(ItemType)}
            d.Folder = StoreManager.GetDefaultFolder(intFolder)
            Return OutlookItem.Wrap(d, Me)
        End Function

        Public Function CreateItemFromTemplate(TemplatePath As String, Optional InFolder As Object = Nothing) As Object
            Dim d = MsgFiles.ReadFile(TemplatePath)
            Dim f = TryCast(InFolder, MAPIFolder)
            d.Folder = If(f IsNot Nothing, f.Data, StoreManager.GetDefaultFolder(OlDefaultFolders.olFolderDrafts))
            Return OutlookItem.Wrap(d, Me)
        End Function

        Public Function CopyFile(FilePath As String, DestFolderPath As String) As Object
            Dim f = StoreManager.FindFolderByPath(DestFolderPath)
            If f Is Nothing Then Throw New COMException("The folder " & DestFolderPath & " does not exist.")
            Dim d = MsgFiles.ReadFile(FilePath)
            d.Folder = f
            d.Save()
            Return OutlookItem.Wrap(d, Me)
        End Function

        ''' <summary>Creates an object by its ProgId, as Visual Basic's CreateObject does.</summary>
        Public Function CreateObject(ObjectName As String) As Object
            Return Microsoft.VisualBasic.Interaction.CreateObject(ObjectName)
        End Function

        Public Sub DoQuit()
            RaiseEvent Quit()
        End Sub

        ''' <summary>Raised by a host (e.g. the add-in host example) once it has loaded its add-ins.</summary>
        Public Sub RaiseStartup()
            RaiseEvent Startup()
        End Sub

        ''' <summary>Sending: raises ItemSend; unless cancelled the item goes to Sent Items.</summary>
        Friend Function RaiseItemSend(Item As Object) As Boolean
            Dim blnCancel As Boolean = False
            RaiseEvent ItemSend(Item, blnCancel)
            Return Not blnCancel
        End Function

        Friend Sub RaiseNewMail(strIds As String)
            RaiseEvent NewMailEx(strIds)
        End Sub
    End Class

    ''' <summary>Outlook.Application; CreateObject("Outlook.Application") makes one.</summary>
    <ComVisible(True), ProgId("Outlook.Application"), Guid("0006F03A-0000-0000-C000-000000000046")>
    Public Class Application
        Inherits _Application

        Public Sub New()
        End Sub
    End Class

    ''' <summary>The class name Outlook's interop assembly gives the Application co-class.</summary>
    <ComVisible(True), ProgId("Outlook.Application.16")>
    Public Class ApplicationClass
        Inherits Application
    End Class

    ' The version-numbered ProgIds (Outlook 2000 ... 2013) that callers try in turn.
    <ComVisible(True), ProgId("Outlook.Application.9")>
    Public Class ApplicationVersion9
        Inherits Application
    End Class

    <ComVisible(True), ProgId("Outlook.Application.10")>
    Public Class ApplicationVersion10
        Inherits Application
    End Class

    <ComVisible(True), ProgId("Outlook.Application.11")>
    Public Class ApplicationVersion11
        Inherits Application
    End Class

    <ComVisible(True), ProgId("Outlook.Application.12")>
    Public Class ApplicationVersion12
        Inherits Application
    End Class

    <ComVisible(True), ProgId("Outlook.Application.14")>
    Public Class ApplicationVersion14
        Inherits Application
    End Class

    <ComVisible(True), ProgId("Outlook.Application.15")>
    Public Class ApplicationVersion15
        Inherits Application
    End Class

    Public Class _NameSpace
        Protected ReadOnly m_App As _Application
        Private m_Categories As Categories

        Friend Sub New(app As _Application)
            m_App = app
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return DirectCast(m_App, Application)
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return m_App
            End Get
        End Property

        Public ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olNamespace
            End Get
        End Property

        Public ReadOnly Property Type As String
            Get
                Return "MAPI"
            End Get
        End Property

        Public Sub Logon(Optional Profile As Object = Nothing, Optional Password As Object = Nothing, Optional ShowDialog As Object = Nothing, Optional NewSession As Object = Nothing)
            StoreManager.Logon()
        End Sub

        Public Sub Logoff()
        End Sub

        Public ReadOnly Property CurrentUser As Recipient
            Get
                Return New Recipient(New RecipientData With {.Name = StoreManager.CurrentUserName, .Address = StoreManager.CurrentUserAddress}, Nothing)
            End Get
        End Property

        ''' <summary>The profile behind this session, for Redemption's RDOSession.MAPIOBJECT.</summary>
        Public ReadOnly Property MAPIOBJECT As Object
            Get
                StoreManager.Logon()
                Return StoreManager.DefaultStore
            End Get
        End Property

        Public ReadOnly Property CurrentProfileName As String
            Get
                Return "Outlook"
            End Get
        End Property

        Public ReadOnly Property ExchangeConnectionMode As OlExchangeConnectionMode
            Get
                Return OlExchangeConnectionMode.olNoExchange
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                StoreManager.Logon()
                Return New Folders(Nothing, m_App)
            End Get
        End Property

        Public ReadOnly Property Stores As Stores
            Get
                StoreManager.Logon()
                Return New Stores(m_App)
            End Get
        End Property

        Public ReadOnly Property DefaultStore As Store
            Get
                Return New Store(StoreManager.DefaultStore, m_App)
            End Get
        End Property

        Public ReadOnly Property Categories As Categories
            Get
                If m_Categories Is Nothing Then m_Categories = New Categories()
                Return m_Categories
            End Get
        End Property

        Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As MAPIFolder
            Return New MAPIFolder(StoreManager.GetDefaultFolder(FolderType), m_App)
        End Function

        Public Function GetFolderFromID(EntryIDFolder As String, Optional EntryIDStore As Object = Nothing) As MAPIFolder
            Dim f = StoreManager.FindFolder(EntryIDFolder, If(EntryIDStore Is Nothing OrElse TypeOf EntryIDStore Is Missing, "", CStr(EntryIDStore)))
            If f Is Nothing Then Throw New COMException("The folder was not found.", &H8004010F)
            Return New MAPIFolder(f, m_App)
        End Function

        Public Function GetItemFromID(EntryIDItem As String, Optional EntryIDStore As Object = Nothing) As Object
            Dim i = StoreManager.FindItem(EntryIDItem, If(EntryIDStore Is Nothing OrElse TypeOf EntryIDStore Is Missing, "", CStr(EntryIDStore)))
            If i Is Nothing Then Throw New COMException("The item was not found.", &H8004010F)
            Return OutlookItem.Wrap(i, m_App)
        End Function

        Public Function OpenSharedItem(Path As String) As Object
            Dim d = MsgFiles.ReadFile(Path)
            d.Folder = StoreManager.GetDefaultFolder(OlDefaultFolders.olFolderDrafts)
            Return OutlookItem.Wrap(d, m_App)
        End Function

        ''' <summary>Adds a .pst file (created if absent) to the profile.</summary>
        Public Sub AddStore(Store As Object)
            StoreManager.AddPst(CStr(Store))
        End Sub

        Public Sub AddStoreEx(Store As Object, Type As OlStoreType)
            StoreManager.AddPst(CStr(Store))
        End Sub

        Public Sub RemoveStore(Folder As MAPIFolder)
            StoreManager.RemoveStore(Folder.Data.Store)
        End Sub

        Public Function PickFolder() As MAPIFolder
            Return Nothing
        End Function

        Public Function CreateRecipient(RecipientName As String) As Recipient
            Return New Recipient(New RecipientData With {.Name = RecipientName, .Address = If(RecipientName.Contains("@"), RecipientName, "")}, Nothing)
        End Function

        Public Sub SendAndReceive(showProgressDialog As Boolean)
        End Sub
    End Class

    Partial Public Class [NameSpace]
        Inherits _NameSpace
        Friend Sub New(app As _Application)
            MyBase.New(app)
        End Sub
    End Class

    ''' <summary>A window on a folder; Selection is what the user (or a host) has selected.</summary>
    Public Class Explorer
        Private ReadOnly m_App As _Application
        Private m_Folder As MAPIFolder
        Private ReadOnly m_Selected As New List(Of Object)
        Public Event SelectionChange()
        Public Event FolderSwitch()
        Public Event BeforeFolderSwitch(NewFolder As Object, ByRef Cancel As Boolean)
        Public Event Close()
        Public Event Activate()

        Friend Sub New(app As _Application, f As MAPIFolder)
            m_App = app : m_Folder = f
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return DirectCast(m_App, Application)
            End Get
        End Property

        Public ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olExplorer
            End Get
        End Property

        Public Property CurrentFolder As MAPIFolder
            Get
                Return m_Folder
            End Get
            Set(value As MAPIFolder)
                Dim blnCancel = False
                RaiseEvent BeforeFolderSwitch(value, blnCancel)
                If blnCancel Then Exit Property
                m_Folder = value
                m_Selected.Clear()
                RaiseEvent FolderSwitch()
            End Set
        End Property

        ''' <summary>The folder's current view; set with a view name to apply that view.</summary>
        Public Property CurrentView As Object
            Get
                Return m_Folder.CurrentView
            End Get
            Set(value As Object)
                Dim objView As View = TryCast(value, View)
                If objView Is Nothing Then objView = m_Folder.Views.Item(CStr(value))
                If objView IsNot Nothing Then objView.Apply()
            End Set
        End Property

        Public ReadOnly Property Selection As Selection
            Get
                Return New Selection(m_Selected)
            End Get
        End Property

        Public ReadOnly Property Caption As String
            Get
                Return m_Folder.Name & " - Outlook"
            End Get
        End Property

        Public Property WindowState As Integer
        Public Property Height As Integer = 600
        Public Property Width As Integer = 800
        Public Property Left As Integer
        Public Property Top As Integer

        ''' <summary>Makes the given items the selection and raises SelectionChange.</summary>
        Public Sub AddToSelection(Item As Object)
            m_Selected.Add(Item)
            RaiseEvent SelectionChange()
        End Sub

        Public Sub ClearSelection()
            m_Selected.Clear()
            RaiseEvent SelectionChange()
        End Sub

        Public Sub SelectFolder(Folder As MAPIFolder)
            CurrentFolder = Folder
        End Sub

        Public Sub Activate_()
            RaiseEvent Activate()
        End Sub

        Public Sub Display()
        End Sub

        Public Sub Close_()
            RaiseEvent Close()
            DirectCast(m_App.Explorers, Explorers).Remove(Me)
        End Sub

        Public ReadOnly Property CommandBars As Microsoft.Office.Core.CommandBars
            Get
                Static bars As New Microsoft.Office.Core.CommandBars()
                Return bars
            End Get
        End Property
    End Class

    Public Class Explorers
        Implements IEnumerable
        Private ReadOnly m_App As _Application
        Private ReadOnly m_List As New List(Of Explorer)
        Public Event NewExplorer(Explorer As Explorer)

        Friend Sub New(app As _Application)
            m_App = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Explorer
            Get
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Folder As Object, Optional DisplayMode As OlFolderDisplayMode = OlFolderDisplayMode.olFolderDisplayNormal) As Explorer
            Dim e As New Explorer(m_App, DirectCast(Folder, MAPIFolder))
            m_List.Add(e)
            RaiseEvent NewExplorer(e)
            Return e
        End Function

        Friend Sub Remove(e As Explorer)
            m_List.Remove(e)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>A window on one item.</summary>
    ''' <summary>As in Outlook's interop, the method Close(SaveMode) is _Inspector's and the event Close is
    ''' Inspector's: "Handles insp.Close" on an Inspector, "CType(insp, _Inspector).Close(mode)" or a
    ''' late-bound "insp.Close(mode)" (the window object, LocalMailStore.Windows.Inspector, has the
    ''' method again) to close it, which raises the event.</summary>
    Public Class _Inspector
        Protected ReadOnly m_App As _Application
        Protected ReadOnly m_Item As Object
        Public Event Activate()

        Friend Sub New(app As _Application, item As Object)
            m_App = app : m_Item = item
        End Sub

        Public ReadOnly Property CurrentItem As Object
            Get
                Return m_Item
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return DirectCast(m_App, Application)
            End Get
        End Property

        Public ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olInspector
            End Get
        End Property

        Public ReadOnly Property Caption As String
            Get
                Return CStr(CallByName(m_Item, "Subject", CallType.Get))
            End Get
        End Property

        Public ReadOnly Property EditorType As Integer
            Get
                Return 2 ' olEditorHTML
            End Get
        End Property

        Public Property WindowState As Integer

        Public ReadOnly Property CommandBars As Microsoft.Office.Core.CommandBars
            Get
                Static bars As New Microsoft.Office.Core.CommandBars()
                Return bars
            End Get
        End Property

        Public Sub Display(Optional Modal As Object = Nothing)
            RaiseEvent Activate()
        End Sub

        Public Sub Close(SaveMode As OlInspectorClose)
            If SaveMode = OlInspectorClose.olSave Then CallByName(m_Item, "Save", CallType.Method)
            OnClose()
            m_App.Inspectors.Remove(Me)
        End Sub

        Protected Overridable Sub OnClose()
        End Sub
    End Class

    Public Class Inspector
        Inherits _Inspector
        Public Shadows Event Close()

        Friend Sub New(app As _Application, item As Object)
            MyBase.New(app, item)
        End Sub

        Protected Overrides Sub OnClose()
            RaiseEvent Close()
        End Sub
    End Class

    Public Class Inspectors
        Implements IEnumerable
        Private ReadOnly m_App As _Application
        Private ReadOnly m_List As New List(Of Inspector)
        Public Event NewInspector(Inspector As Inspector)

        Friend Sub New(app As _Application)
            m_App = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Inspector
            Get
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Item As Object) As Inspector
            For Each i In m_List
                If i.CurrentItem Is Item Then Return i
            Next
            Dim ins As Inspector = New LocalMailStore.Windows.Inspector(m_App, Item)
            m_List.Add(ins)
            RaiseEvent NewInspector(ins)
            Return ins
        End Function

        Friend Sub Remove(i As _Inspector)
            m_List.Remove(DirectCast(i, Inspector))
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Selection
        Implements IEnumerable
        Private ReadOnly m_List As List(Of Object)

        Friend Sub New(l As List(Of Object))
            m_List = New List(Of Object)(l)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olSelection
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.GetEnumerator()
        End Function
    End Class
End Namespace

Namespace LocalMailStore.Windows
    ''' <summary>The object an Inspector is at run time: TypeName "Inspector", and Close(SaveMode) for late-bound callers.</summary>
    Public Class Inspector
        Inherits Microsoft.Office.Interop.Outlook.Inspector
        Friend Sub New(app As Microsoft.Office.Interop.Outlook._Application, item As Object)
            MyBase.New(app, item)
        End Sub

        Public Shadows Sub Close(SaveMode As Microsoft.Office.Interop.Outlook.OlInspectorClose)
            DirectCast(Me, Microsoft.Office.Interop.Outlook._Inspector).Close(SaveMode)
        End Sub
    End Class
End Namespace
