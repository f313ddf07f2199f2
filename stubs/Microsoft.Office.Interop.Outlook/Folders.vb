' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): MAPIFolder/Folder,
' Folders, Items (Restrict, Find, Sort), Store(s), Views and Categories, over the local store.
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports LocalMailStore

Namespace Microsoft.Office.Interop.Outlook

    Public Class MAPIFolder
        Public ReadOnly Data As FolderData
        Protected ReadOnly m_App As _Application
        Private m_Views As Views

        Public Sub New(d As FolderData, app As _Application)
            Data = d : m_App = If(app, New Application())
        End Sub

        ''' <summary>The local store's folder behind this object (for the Redemption stand-in).</summary>
        Public ReadOnly Property StoreFolder As FolderData
            Get
                Return Data
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return DirectCast(m_App, Application)
            End Get
        End Property

        Public ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olFolder
            End Get
        End Property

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
                Data.Store.WriteFolder(Data)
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

        Public ReadOnly Property Store As Store
            Get
                Return New Store(Data.Store, m_App)
            End Get
        End Property

        Public ReadOnly Property FolderPath As String
            Get
                Return Data.FolderPath
            End Get
        End Property

        Public ReadOnly Property FullFolderPath As String
            Get
                Return Data.FolderPath
            End Get
        End Property

        Public ReadOnly Property DefaultMessageClass As String
            Get
                Select Case Data.ContainerClass
                    Case "IPF.Appointment" : Return "IPM.Appointment"
                    Case "IPF.Contact" : Return "IPM.Contact"
                    Case "IPF.Task" : Return "IPM.Task"
                    Case "IPF.Journal" : Return "IPM.Activity"
                    Case "IPF.StickyNote" : Return "IPM.StickyNote"
                    Case Else : Return "IPM.Note"
                End Select
            End Get
        End Property

        Public ReadOnly Property DefaultItemType As OlItemType
            Get
                Return OutlookItem.TypeOfClass(DefaultMessageClass)
            End Get
        End Property

        ''' <summary>The parent folder, or the NameSpace for a store's top folder.</summary>
        Public ReadOnly Property Parent As Object
            Get
                If Data.Parent Is Nothing Then Return m_App.Session
                Return New MAPIFolder(Data.Parent, m_App)
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(Data, m_App)
            End Get
        End Property

        Public ReadOnly Property Items As Items
            Get
                Return New Items(Data, m_App)
            End Get
        End Property

        Public ReadOnly Property UnReadItemCount As Integer
            Get
                Return Data.Items.Where(Function(i) CBool(i.GetProp("UnRead", False))).Count()
            End Get
        End Property

        Public ReadOnly Property Views As Views
            Get
                If m_Views Is Nothing Then m_Views = New Views(Me)
                Return m_Views
            End Get
        End Property

        Public ReadOnly Property CurrentView As View
            Get
                Return Views.Current
            End Get
        End Property

        Public Property WebViewURL As String = ""
        Public Property WebViewOn As Boolean
        Public Property ShowItemCount As Integer

        Public Sub Delete()
            Data.Delete()
        End Sub

        Public Function CopyTo(DestinationFolder As MAPIFolder) As MAPIFolder
            Dim f = CopyFolder(Data, DestinationFolder.Data)
            Return New MAPIFolder(f, m_App)
        End Function

        Friend Shared Function CopyFolder(src As FolderData, dest As FolderData) As FolderData
            Dim f = If(dest.FindChild(src.Name), dest.AddFolder(src.Name, src.ContainerClass))
            For Each i In src.Items.ToList() : i.CopyTo(f) : Next
            For Each c In src.Folders.ToList() : CopyFolder(c, f) : Next
            Return f
        End Function

        Public Sub MoveTo(DestinationFolder As MAPIFolder)
            CopyFolder(Data, DestinationFolder.Data)
            Data.Delete()
        End Sub

        Public Sub Display()
            m_App.Explorers.Add(Me)
        End Sub

        Public Function GetExplorer(Optional DisplayMode As Object = Nothing) As Explorer
            Return m_App.Explorers.Add(Me)
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Dim o = TryCast(obj, MAPIFolder)
            Return o IsNot Nothing AndAlso o.Data Is Data
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Data.GetHashCode()
        End Function
    End Class

    Public Class Folder
        Inherits MAPIFolder
        Public Sub New(d As FolderData, app As _Application)
            MyBase.New(d, app)
        End Sub
    End Class

    ''' <summary>The sub-folders of a folder; of the NameSpace, the stores' top folders.</summary>
    Public Class Folders
        Implements IEnumerable
        Private ReadOnly m_Parent As FolderData
        Private ReadOnly m_App As _Application
        Public Event FolderAdd(Folder As MAPIFolder)

        Friend Sub New(parent As FolderData, app As _Application)
            m_Parent = parent : m_App = app
        End Sub

        Private Function List() As List(Of FolderData)
            If m_Parent Is Nothing Then Return StoreManager.Stores.Select(Function(s) s.Root).ToList()
            Return m_Parent.Folders
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List().Count
            End Get
        End Property

        Public ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olFolders
            End Get
        End Property

        ''' <summary>By 1-based position or by name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As MAPIFolder
            Get
                Dim l = List()
                If TypeOf Index Is String Then
                    For Each f In l
                        If String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return New MAPIFolder(f, m_App)
                    Next
                    Throw New COMException("The folder '" & CStr(Index) & "' was not found.", &H8004010F)
                End If
                Return New MAPIFolder(l(CInt(Index) - 1), m_App)
            End Get
        End Property

        Public Function Add(Name As String, Optional Type As Object = Nothing) As MAPIFolder
            If m_Parent Is Nothing Then Throw New COMException("A store cannot be added here.")
            Dim strClass = ""
            If Type IsNot Nothing AndAlso Not TypeOf Type Is Missing Then
                Select Case CInt(Type)
                    Case OlDefaultFolders.olFolderCalendar : strClass = "IPF.Appointment"
                    Case OlDefaultFolders.olFolderContacts : strClass = "IPF.Contact"
                    Case OlDefaultFolders.olFolderTasks : strClass = "IPF.Task"
                    Case OlDefaultFolders.olFolderJournal : strClass = "IPF.Journal"
                    Case OlDefaultFolders.olFolderNotes : strClass = "IPF.StickyNote"
                    Case Else : strClass = "IPF.Note"
                End Select
            End If
            Dim f As New MAPIFolder(m_Parent.AddFolder(Name, strClass), m_App)
            RaiseEvent FolderAdd(f)
            Return f
        End Function

        Public Sub Remove(Index As Integer)
            List()(Index - 1).Delete()
        End Sub

        Public Function GetFirst() As MAPIFolder
            Dim l = List()
            If l.Count = 0 Then Return Nothing
            Return New MAPIFolder(l(0), m_App)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List().Select(Function(f) New MAPIFolder(f, m_App)).ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>The items of a folder, or a filtered and sorted view of them (Restrict, Sort).</summary>
    Public Class _Items
        Implements IEnumerable
        Protected ReadOnly m_Folder As FolderData
        Protected ReadOnly m_App As _Application
        Private ReadOnly m_Filter As ItemFilter
        Private m_SortField As String = ""
        Private m_SortDesc As Boolean
        Private m_Pos As Integer
        Private m_FindFilter As ItemFilter
        Private m_FindPos As Integer
        Public Delegate Sub ItemAddEventHandler(Item As Object)
        Private m_ItemAdd As ItemAddEventHandler

        ''' <summary>Raised when an item enters the folder (a new item saved there, Move/Copy into it);
        ''' a restricted collection raises it for the items its filter lets through.</summary>
        Public Custom Event ItemAdd As ItemAddEventHandler
            AddHandler(value As ItemAddEventHandler)
                If m_ItemAdd Is Nothing Then AddHandler m_Folder.ItemAdded, AddressOf OnItemAdded
                m_ItemAdd = DirectCast([Delegate].Combine(m_ItemAdd, value), ItemAddEventHandler)
            End AddHandler
            RemoveHandler(value As ItemAddEventHandler)
                m_ItemAdd = DirectCast([Delegate].Remove(m_ItemAdd, value), ItemAddEventHandler)
                If m_ItemAdd Is Nothing Then RemoveHandler m_Folder.ItemAdded, AddressOf OnItemAdded
            End RemoveHandler
            RaiseEvent(Item As Object)
                If m_ItemAdd IsNot Nothing Then m_ItemAdd(Item)
            End RaiseEvent
        End Event

        Private Sub OnItemAdded(i As ItemData)
            If m_Filter IsNot Nothing AndAlso Not m_Filter.Matches(i) Then Exit Sub
            RaiseEvent ItemAdd(OutlookItem.Wrap(i, m_App))
        End Sub

        Public Event ItemChange(Item As Object)
        Public Event ItemRemove()

        Friend Sub New(f As FolderData, app As _Application, Optional filter As ItemFilter = Nothing)
            m_Folder = f : m_App = app : m_Filter = filter
        End Sub

        Public Property IncludeRecurrences As Boolean

        Public ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olItems
            End Get
        End Property

        Public ReadOnly Property Parent As MAPIFolder
            Get
                Return New MAPIFolder(m_Folder, m_App)
            End Get
        End Property

        Friend Function List() As List(Of ItemData)
            Dim l As IEnumerable(Of ItemData) = m_Folder.Items
            If m_Filter IsNot Nothing Then l = l.Where(Function(i) m_Filter.Matches(i))
            Dim r = l.ToList()
            If m_SortField <> "" Then
                Dim fld = m_SortField
                Dim sorted = r.OrderBy(Function(i) ItemFilter.FieldValue(i, fld), New ItemFilter.ValueComparer()).ToList()
                If m_SortDesc Then sorted.Reverse()
                r = sorted
            End If
            Return r
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Dim l = List()
                If TypeOf Index Is String Then
                    For Each i In l
                        If String.Equals(CStr(i.GetProp("Subject", "")), CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return OutlookItem.Wrap(i, m_App)
                    Next
                    Throw New COMException("The item was not found.", &H8004010F)
                End If
                Return OutlookItem.Wrap(l(CInt(Index) - 1), m_App)
            End Get
        End Property

        Public Function Add(Optional Type As Object = Nothing) As Object
            Dim strClass As String
            If Type Is Nothing OrElse TypeOf Type Is Missing Then
                strClass = New MAPIFolder(m_Folder, m_App).DefaultMessageClass
            ElseIf TypeOf Type Is String Then
                strClass = CStr(Type)
            Else
                strClass = OutlookItem.ClassOfType(CType(CInt(Type), OlItemType))
            End If
            Dim d As New ItemData With {.MessageClass = strClass, .Folder = m_Folder}
            Return OutlookItem.Wrap(d, m_App)
        End Function

        Public Sub Remove(Index As Integer)
            List()(Index - 1).Delete()
            RaiseEvent ItemRemove()
        End Sub

        Public Function Restrict(Filter As String) As Items
            Dim f = ItemFilter.Parse(Filter)
            Dim combined = If(m_Filter Is Nothing, f, ItemFilter.AndAlso_(m_Filter, f))
            Dim r As New Items(m_Folder, m_App, combined)
            r.SetSort(m_SortField, m_SortDesc)
            Return r
        End Function

        Public Sub Sort([Property] As String, Optional Descending As Object = Nothing)
            SetSort([Property], Descending IsNot Nothing AndAlso Not TypeOf Descending Is Missing AndAlso CBool(Descending))
        End Sub

        Friend Sub SetSort(strField As String, blnDesc As Boolean)
            m_SortField = If(strField, "").Trim().Trim("["c, "]"c)
            m_SortDesc = blnDesc
        End Sub

        Public Function Find(Filter As String) As Object
            m_FindFilter = ItemFilter.Parse(Filter)
            m_FindPos = 0
            Return FindNext()
        End Function

        Public Function FindNext() As Object
            If m_FindFilter Is Nothing Then Return Nothing
            Dim l = List()
            While m_FindPos < l.Count
                Dim i = l(m_FindPos)
                m_FindPos += 1
                If m_FindFilter.Matches(i) Then Return OutlookItem.Wrap(i, m_App)
            End While
            Return Nothing
        End Function

        Public Function GetFirst() As Object
            m_Pos = 0
            Return GetNext()
        End Function

        Public Function GetNext() As Object
            Dim l = List()
            If m_Pos >= l.Count Then Return Nothing
            m_Pos += 1
            Return OutlookItem.Wrap(l(m_Pos - 1), m_App)
        End Function

        Public Function GetLast() As Object
            Dim l = List()
            m_Pos = l.Count
            If l.Count = 0 Then Return Nothing
            Return OutlookItem.Wrap(l(l.Count - 1), m_App)
        End Function

        Public Function GetPrevious() As Object
            Dim l = List()
            m_Pos -= 1
            If m_Pos < 1 OrElse m_Pos > l.Count Then Return Nothing
            Return OutlookItem.Wrap(l(m_Pos - 1), m_App)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List().Select(Function(i) OutlookItem.Wrap(i, m_App)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Items
        Inherits _Items
        Friend Sub New(f As FolderData, app As _Application, Optional filter As ItemFilter = Nothing)
            MyBase.New(f, app, filter)
        End Sub
    End Class

    Public Class Store
        Public ReadOnly Data As StoreData
        Private ReadOnly m_App As _Application

        Friend Sub New(d As StoreData, app As _Application)
            Data = d : m_App = app
        End Sub

        Public ReadOnly Property DisplayName As String
            Get
                Return Data.DisplayName
            End Get
        End Property

        Public ReadOnly Property StoreID As String
            Get
                Return Data.StoreID
            End Get
        End Property

        Public ReadOnly Property FilePath As String
            Get
                Return If(Data.IsPst, Data.FilePath, "")
            End Get
        End Property

        Public ReadOnly Property IsDataFileStore As Boolean
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property ExchangeStoreType As Integer
            Get
                Return 3 ' olNotExchange
            End Get
        End Property

        Public Function GetRootFolder() As MAPIFolder
            Return New MAPIFolder(Data.Root, m_App)
        End Function

        Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As MAPIFolder
            If Data.IsDefault Then Return New MAPIFolder(StoreManager.GetDefaultFolder(FolderType), m_App)
            For Each f In Data.Root.Folders
                If f.DefaultFolderType = FolderType Then Return New MAPIFolder(f, m_App)
            Next
            Throw New COMException("The store has no such default folder.")
        End Function
    End Class

    Public Class Stores
        Implements IEnumerable
        Private ReadOnly m_App As _Application

        Friend Sub New(app As _Application)
            m_App = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return StoreManager.Stores.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Store
            Get
                If TypeOf Index Is String Then
                    Return New Store(StoreManager.Stores.First(Function(s) String.Equals(s.DisplayName, CStr(Index), StringComparison.OrdinalIgnoreCase)), m_App)
                End If
                Return New Store(StoreManager.Stores(CInt(Index) - 1), m_App)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return StoreManager.Stores.Select(Function(s) New Store(s, m_App)).ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>A folder view; its XML and name are kept with the folder object.</summary>
    Public Class View
        Public Property Name As String = ""
        Public Property XML As String = ""
        Public Property ViewType As OlViewType = OlViewType.olTableView
        Public Property SaveOption As OlViewSaveOption
        Public Property Filter As String = ""
        Public Property LockUserChanges As Boolean
        Friend Views As Views

        Public Sub Save()
        End Sub

        Public Sub Apply()
            If Views IsNot Nothing Then Views.Current = Me
        End Sub

        Public Sub Delete()
            If Views IsNot Nothing Then Views.Remove(Me)
        End Sub
    End Class

    Public Class Views
        Implements IEnumerable
        Private ReadOnly m_List As New List(Of View)
        Friend Current As View

        Friend Sub New(f As MAPIFolder)
            Current = New View With {.Name = "Messages", .Views = Me}
            m_List.Add(Current)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As View
            Get
                If TypeOf Index Is String Then Return m_List.FirstOrDefault(Function(v) v.Name = CStr(Index))
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Name As String, ViewType As OlViewType, Optional SaveOption As OlViewSaveOption = OlViewSaveOption.olViewSaveOptionThisFolderEveryone) As View
            Dim v As New View With {.Name = Name, .ViewType = ViewType, .SaveOption = SaveOption, .Views = Me}
            m_List.Add(v)
            Return v
        End Function

        Friend Sub Remove(v As View)
            m_List.Remove(v)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Category
        Public Property Name As String = ""
        Public Property Color As OlCategoryColor = OlCategoryColor.olCategoryColorNone
        Public Property ShortcutKey As Integer
        Public Property CategoryID As String = "{" & Guid.NewGuid().ToString().ToUpperInvariant() & "}"
    End Class

    ''' <summary>The master category list, kept in categories.xml at the store root.</summary>
    Public Class Categories
        Implements IEnumerable
        Private ReadOnly m_List As New List(Of Category)

        Friend Sub New()
            Dim p = System.IO.Path.Combine(StoreManager.RootPath, "categories.xml")
            If System.IO.File.Exists(p) Then
                For Each e In System.Xml.Linq.XElement.Load(p).Elements("category")
                    m_List.Add(New Category With {.Name = CStr(e.Attribute("name")), .Color = CType(CInt(e.Attribute("color")), OlCategoryColor)})
                Next
            End If
        End Sub

        Private Sub Persist()
            Dim x As New System.Xml.Linq.XElement("categories", m_List.Select(Function(c) New System.Xml.Linq.XElement("category",
                New System.Xml.Linq.XAttribute("name", c.Name), New System.Xml.Linq.XAttribute("color", CInt(c.Color)))))
            System.IO.Directory.CreateDirectory(StoreManager.RootPath)
            x.Save(System.IO.Path.Combine(StoreManager.RootPath, "categories.xml"))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Category
            Get
                If TypeOf Index Is String Then Return m_List.FirstOrDefault(Function(c) String.Equals(c.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Name As String, Optional Color As Object = Nothing, Optional ShortcutKey As Object = Nothing) As Category
            If m_List.Any(Function(c) String.Equals(c.Name, Name, StringComparison.OrdinalIgnoreCase)) Then Throw New COMException("The category already exists.")
            Dim cat As New Category With {.Name = Name}
            If Color IsNot Nothing AndAlso Not TypeOf Color Is Missing Then cat.Color = CType(CInt(Color), OlCategoryColor)
            m_List.Add(cat)
            Persist()
            Return cat
        End Function

        Public Sub Remove(Index As Object)
            Dim c = Item(Index)
            If c IsNot Nothing Then m_List.Remove(c) : Persist()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToList().GetEnumerator()
        End Function
    End Class
End Namespace
