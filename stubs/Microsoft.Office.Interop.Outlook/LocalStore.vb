' Stand-in for the mail store behind Outlook and Redemption (MAPI): one local store shared by the
' Outlook object model stand-in and the Redemption stand-in.
'
' The profile's store is a folder tree at the root named by the environment variable
' MAILSTORE_ROOT (default: <LocalApplicationData>/MailStore). Every sub-folder of the root is one
' store; each folder holds folder.xml (its name, id and class) and one <EntryID>.xml per item.
' A .pst file written here is this stand-in's own format (one XML document holding the whole
' folder tree), NOT Outlook's PST format. A real Outlook .pst given as input is read (read-only)
' through Debian's readpst (pst-utils), which unpacks it to .eml files, read with MimeKit.
Imports System.IO
Imports System.Xml.Linq
Imports System.Globalization

Namespace LocalMailStore

    Public Class AttachmentData
        Public FileName As String = ""
        Public DisplayName As String = ""
        Public ContentId As String = ""
        Public MimeType As String = ""
        Public AttachType As Integer = 1 ' olByValue
        Public Data As Byte() = New Byte() {}
        Public Function Clone() As AttachmentData
            Return DirectCast(Me.MemberwiseClone(), AttachmentData)
        End Function
    End Class

    Public Class RecipientData
        Public Name As String = ""
        Public Address As String = ""
        Public Type As Integer = 1 ' olTo
        Public Function Clone() As RecipientData
            Return DirectCast(Me.MemberwiseClone(), RecipientData)
        End Function
    End Class

    Public Class UserPropData
        Public Name As String = ""
        Public Type As Integer = 1 ' olText
        Public Value As Object = Nothing
    End Class

    ''' <summary>One message of any class: its fields by name, user properties, recipients, attachments.</summary>
    Public Class ItemData
        Public EntryID As String = NewId()
        Public Props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public UserProps As New List(Of UserPropData)
        Public Recipients As New List(Of RecipientData)
        Public Attachments As New List(Of AttachmentData)
        Public Folder As FolderData
        ''' <summary>A .msg/.eml file dropped into a folder of the profile store: replaced by the item's own file once saved.</summary>
        Friend SourceFile As String = ""

        Public Property MessageClass As String
            Get
                Return CStr(GetProp("MessageClass", "IPM.Note"))
            End Get
            Set(value As String)
                Props("MessageClass") = value
            End Set
        End Property

        Public Function GetProp(name As String, Optional defaultValue As Object = Nothing) As Object
            Dim v As Object = Nothing
            If Props.TryGetValue(name, v) AndAlso v IsNot Nothing Then Return v
            Return defaultValue
        End Function

        Public Sub SetProp(name As String, value As Object)
            Props(name) = value
        End Sub

        ''' <summary>A copy with a new EntryID, not in any folder.</summary>
        Public Function Clone() As ItemData
            Dim c As New ItemData
            For Each kv In Props : c.Props(kv.Key) = kv.Value : Next
            For Each u In UserProps : c.UserProps.Add(New UserPropData With {.Name = u.Name, .Type = u.Type, .Value = u.Value}) : Next
            For Each r In Recipients : c.Recipients.Add(r.Clone()) : Next
            For Each a In Attachments : c.Attachments.Add(a.Clone()) : Next
            Return c
        End Function

        ''' <summary>Writes the item to its store (adds it to its folder first if needed).</summary>
        Public Sub Save()
            If Folder Is Nothing Then Throw New InvalidOperationException("The item is in no folder.")
            If Not Props.ContainsKey("CreationTime") Then Props("CreationTime") = Date.Now
            Props("LastModificationTime") = Date.Now
            Dim blnNew = Not Folder.Items.Contains(Me)
            If blnNew Then Folder.Items.Add(Me)
            Folder.Store.WriteItem(Me)
            If blnNew Then Folder.OnItemAdded(Me)
        End Sub

        Public Sub Delete()
            If Folder Is Nothing Then Exit Sub
            Dim f = Folder
            f.Items.Remove(Me)
            f.Store.RemoveItem(Me, f)
            Folder = Nothing
        End Sub

        Public Function MoveTo(target As FolderData) As ItemData
            If Folder IsNot Nothing Then Delete()
            Folder = target
            Save()
            Return Me
        End Function

        Public Function CopyTo(target As FolderData) As ItemData
            Dim c = Clone()
            c.Folder = target
            c.Save()
            Return c
        End Function

        Public Function ToXml() As XElement
            Dim x As New XElement("item", New XAttribute("id", EntryID))
            For Each kv In Props
                If kv.Value IsNot Nothing Then x.Add(ValueToXml("prop", kv.Key, kv.Value))
            Next
            For Each u In UserProps
                Dim e = ValueToXml("userprop", u.Name, u.Value)
                e.Add(New XAttribute("utype", u.Type))
                x.Add(e)
            Next
            For Each r In Recipients
                x.Add(New XElement("recipient", New XAttribute("name", r.Name), New XAttribute("address", r.Address), New XAttribute("type", r.Type)))
            Next
            For Each a In Attachments
                x.Add(New XElement("attachment", New XAttribute("filename", a.FileName), New XAttribute("displayname", a.DisplayName),
                                   New XAttribute("cid", a.ContentId), New XAttribute("mime", a.MimeType), New XAttribute("type", a.AttachType),
                                   Convert.ToBase64String(a.Data)))
            Next
            Return x
        End Function

        Public Shared Function FromXml(x As XElement) As ItemData
            Dim d As New ItemData
            d.EntryID = CStr(x.Attribute("id"))
            For Each e In x.Elements("prop")
                d.Props(CStr(e.Attribute("name"))) = ValueFromXml(e)
            Next
            For Each e In x.Elements("userprop")
                d.UserProps.Add(New UserPropData With {.Name = CStr(e.Attribute("name")), .Type = CInt(e.Attribute("utype")), .Value = ValueFromXml(e)})
            Next
            For Each e In x.Elements("recipient")
                d.Recipients.Add(New RecipientData With {.Name = CStr(e.Attribute("name")), .Address = CStr(e.Attribute("address")), .Type = CInt(e.Attribute("type"))})
            Next
            For Each e In x.Elements("attachment")
                d.Attachments.Add(New AttachmentData With {.FileName = CStr(e.Attribute("filename")), .DisplayName = CStr(e.Attribute("displayname")),
                    .ContentId = CStr(e.Attribute("cid")), .MimeType = CStr(e.Attribute("mime")), .AttachType = CInt(e.Attribute("type")),
                    .Data = Convert.FromBase64String(e.Value)})
            Next
            Return d
        End Function

        Private Shared Function ValueToXml(tag As String, name As String, value As Object) As XElement
            Dim e As New XElement(tag, New XAttribute("name", name))
            If TypeOf value Is Date Then
                e.Add(New XAttribute("t", "d"), CDate(value).ToString("o", CultureInfo.InvariantCulture))
            ElseIf TypeOf value Is Boolean Then
                e.Add(New XAttribute("t", "b"), If(CBool(value), "1", "0"))
            ElseIf TypeOf value Is Integer OrElse TypeOf value Is Short OrElse TypeOf value Is Long OrElse TypeOf value Is Byte Then
                e.Add(New XAttribute("t", "i"), CLng(value).ToString(CultureInfo.InvariantCulture))
            ElseIf TypeOf value Is Double OrElse TypeOf value Is Single OrElse TypeOf value Is Decimal Then
                e.Add(New XAttribute("t", "f"), CDbl(value).ToString("R", CultureInfo.InvariantCulture))
            ElseIf TypeOf value Is Byte() Then
                e.Add(New XAttribute("t", "x"), Convert.ToBase64String(DirectCast(value, Byte())))
            Else
                e.Add(New XAttribute("t", "s"), CStr(value))
            End If
            Return e
        End Function

        Private Shared Function ValueFromXml(e As XElement) As Object
            Dim s = e.Value
            Select Case CStr(e.Attribute("t"))
                Case "d" : Return Date.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                Case "b" : Return s = "1"
                Case "i"
                    Dim l = Long.Parse(s, CultureInfo.InvariantCulture)
                    If l >= Integer.MinValue AndAlso l <= Integer.MaxValue Then Return CInt(l)
                    Return l
                Case "f" : Return Double.Parse(s, CultureInfo.InvariantCulture)
                Case "x" : Return Convert.FromBase64String(s)
                Case Else : Return s
            End Select
        End Function
    End Class

    ''' <summary>One folder: sub-folders and items, kept in memory and written through its store.</summary>
    Public Class FolderData
        Public EntryID As String = NewId()
        Public Name As String = ""
        Public ContainerClass As String = "IPF.Note"
        Public Description As String = ""
        Public DefaultFolderType As Integer = 0 ' OlDefaultFolders value, 0 when none
        Public Parent As FolderData
        Public Store As StoreData
        Public Folders As New List(Of FolderData)
        Public Items As New List(Of ItemData)
        Friend DirPath As String = ""

        ''' <summary>An item entered this folder (saved there new, moved or copied in); Outlook's Items.ItemAdd hangs on it.</summary>
        Public Event ItemAdded(i As ItemData)

        Friend Sub OnItemAdded(i As ItemData)
            RaiseEvent ItemAdded(i)
        End Sub

        ''' <summary>\\Store\Folder\Sub, as Outlook's FolderPath.</summary>
        Public ReadOnly Property FolderPath As String
            Get
                If Parent Is Nothing Then Return "\\" & Store.DisplayName
                Return Parent.FolderPath & "\" & Name
            End Get
        End Property

        Public Function FindChild(strName As String) As FolderData
            For Each f In Folders
                If String.Equals(f.Name, strName, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Return Nothing
        End Function

        Public Function AddFolder(strName As String, Optional strClass As String = "") As FolderData
            If FindChild(strName) IsNot Nothing Then Throw New ArgumentException("A folder named '" & strName & "' already exists.")
            Dim f As New FolderData With {.Name = strName, .Parent = Me, .Store = Store,
                .ContainerClass = If(String.IsNullOrEmpty(strClass), ContainerClass, strClass)}
            If f.ContainerClass = "" Then f.ContainerClass = "IPF.Note"
            Folders.Add(f)
            Store.WriteFolder(f)
            Return f
        End Function

        Public Sub Delete()
            If Parent Is Nothing Then Throw New InvalidOperationException("The root folder cannot be deleted.")
            Parent.Folders.Remove(Me)
            Store.RemoveFolder(Me)
        End Sub

        Public Sub Rename(strName As String)
            Name = strName
            Store.WriteFolder(Me)
        End Sub

        Public Iterator Function AllFolders() As IEnumerable(Of FolderData)
            Yield Me
            For Each f In Folders
                For Each g In f.AllFolders()
                    Yield g
                Next
            Next
        End Function

        Public Function ToXml(blnWithContent As Boolean) As XElement
            Dim x As New XElement("folder", New XAttribute("id", EntryID), New XAttribute("name", Name),
                                  New XAttribute("class", ContainerClass), New XAttribute("description", Description),
                                  New XAttribute("defaulttype", DefaultFolderType))
            If blnWithContent Then
                For Each i In Items : x.Add(i.ToXml()) : Next
                For Each f In Folders : x.Add(f.ToXml(True)) : Next
            End If
            Return x
        End Function

        Friend Shared Function FromXml(x As XElement, store As StoreData, parent As FolderData, blnWithContent As Boolean) As FolderData
            Dim f As New FolderData With {.EntryID = CStr(x.Attribute("id")), .Name = CStr(x.Attribute("name")),
                .ContainerClass = CStr(x.Attribute("class")), .Description = If(CStr(x.Attribute("description")), ""),
                .DefaultFolderType = CInt(If(x.Attribute("defaulttype"), New XAttribute("d", 0))), .Store = store, .Parent = parent}
            If blnWithContent Then
                For Each e In x.Elements("item")
                    Dim i = ItemData.FromXml(e) : i.Folder = f : f.Items.Add(i)
                Next
                For Each e In x.Elements("folder")
                    f.Folders.Add(FromXml(e, store, f, True))
                Next
            End If
            Return f
        End Function
    End Class

    ''' <summary>
    ''' One store: the profile's folder-tree store, a stand-in .pst (one XML file), or a real .pst
    ''' read through readpst (read-only).
    ''' </summary>
    Public Class StoreData
        Public StoreID As String = NewId()
        Public DisplayName As String = ""
        Public FilePath As String = ""
        Public IsPst As Boolean
        Public IsReadOnly As Boolean
        Public Root As FolderData
        Public IsDefault As Boolean

        ' ---- persistence ----
        Friend Sub WriteItem(i As ItemData)
            If IsReadOnly Then Throw New IOException("The store '" & DisplayName & "' is read-only.")
            If IsPst Then
                SavePst()
            Else
                EnsureDir(i.Folder)
                i.ToXml().Save(Path.Combine(i.Folder.DirPath, i.EntryID & ".xml"))
                If i.SourceFile <> "" AndAlso File.Exists(i.SourceFile) Then File.Delete(i.SourceFile)
                i.SourceFile = ""
            End If
        End Sub

        Friend Sub RemoveItem(i As ItemData, f As FolderData)
            If IsReadOnly Then Throw New IOException("The store '" & DisplayName & "' is read-only.")
            If IsPst Then
                SavePst()
            ElseIf f.DirPath <> "" Then
                Dim p = Path.Combine(f.DirPath, i.EntryID & ".xml")
                If File.Exists(p) Then File.Delete(p)
                If i.SourceFile <> "" AndAlso File.Exists(i.SourceFile) Then File.Delete(i.SourceFile)
            End If
        End Sub

        Friend Sub WriteFolder(f As FolderData)
            If IsReadOnly Then Throw New IOException("The store '" & DisplayName & "' is read-only.")
            If IsPst Then
                SavePst()
            Else
                EnsureDir(f)
                f.ToXml(False).Save(Path.Combine(f.DirPath, "folder.xml"))
            End If
        End Sub

        Friend Sub RemoveFolder(f As FolderData)
            If IsReadOnly Then Throw New IOException("The store '" & DisplayName & "' is read-only.")
            If IsPst Then
                SavePst()
            ElseIf f.DirPath <> "" AndAlso Directory.Exists(f.DirPath) Then
                Directory.Delete(f.DirPath, True)
            End If
        End Sub

        Private Sub EnsureDir(f As FolderData)
            If f.DirPath = "" Then
                EnsureDir(f.Parent)
                Dim strBase = SafeName(f.Name)
                Dim p = Path.Combine(f.Parent.DirPath, strBase)
                Dim n = 1
                While Directory.Exists(p) AndAlso FolderIdOfDir(p) <> f.EntryID
                    n += 1 : p = Path.Combine(f.Parent.DirPath, strBase & " (" & n & ")")
                End While
                f.DirPath = p
            End If
            If Not Directory.Exists(f.DirPath) Then
                Directory.CreateDirectory(f.DirPath)
                f.ToXml(False).Save(Path.Combine(f.DirPath, "folder.xml"))
            End If
        End Sub

        Private Shared Function FolderIdOfDir(p As String) As String
            Dim meta = Path.Combine(p, "folder.xml")
            If Not File.Exists(meta) Then Return ""
            Return CStr(XElement.Load(meta).Attribute("id"))
        End Function

        Public Sub SavePst()
            If Not IsPst OrElse IsReadOnly Then Exit Sub
            Dim x As New XElement("pst", New XAttribute("format", StoreManager.PstFormatName), New XAttribute("version", "1"),
                                  New XAttribute("storeid", StoreID), New XAttribute("name", DisplayName), Root.ToXml(True))
            Dim tmp = FilePath & ".tmp"
            Using fs As New FileStream(tmp, FileMode.Create, FileAccess.Write)
                x.Save(fs)
            End Using
            If File.Exists(FilePath) Then File.Delete(FilePath)
            File.Move(tmp, FilePath)
        End Sub

        Friend Shared Function LoadDir(strDir As String, blnDefault As Boolean) As StoreData
            Dim s As New StoreData With {.FilePath = strDir, .IsDefault = blnDefault}
            Dim meta = Path.Combine(strDir, "folder.xml")
            If File.Exists(meta) Then
                Dim x = XElement.Load(meta)
                s.Root = FolderData.FromXml(x, s, Nothing, False)
                s.StoreID = If(CStr(x.Attribute("storeid")), s.Root.EntryID)
            Else
                Directory.CreateDirectory(strDir)
                s.Root = New FolderData With {.Name = Path.GetFileName(strDir), .Store = s}
                Dim x = s.Root.ToXml(False) : x.Add(New XAttribute("storeid", s.StoreID))
                x.Save(meta)
            End If
            s.DisplayName = s.Root.Name
            s.Root.DirPath = strDir
            LoadDirContent(s.Root, s)
            Return s
        End Function

        Private Shared Sub LoadDirContent(f As FolderData, s As StoreData)
            For Each strFile In Directory.GetFiles(f.DirPath)
                Dim strName = Path.GetFileName(strFile)
                If strName.Equals("folder.xml", StringComparison.OrdinalIgnoreCase) Then Continue For
                Try
                    Dim i As ItemData = Nothing
                    Select Case Path.GetExtension(strFile).ToLowerInvariant()
                        Case ".xml" : i = ItemData.FromXml(XElement.Load(strFile))
                        Case ".msg", ".eml"
                            i = MsgFiles.ReadFile(strFile)
                            ' A stable EntryID (from the file's name) so that it can be found again.
                            Using md5 = System.Security.Cryptography.MD5.Create()
                                Dim h = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(strFile))
                                i.EntryID = "0000000" & BitConverter.ToString(h).Replace("-", "")
                            End Using
                            ' Saved since: its own <EntryID>.xml stands for it (one copy).
                            If File.Exists(Path.Combine(f.DirPath, i.EntryID & ".xml")) Then Continue For
                            If Not s.IsReadOnly Then i.SourceFile = strFile
                    End Select
                    If i IsNot Nothing Then i.Folder = f : f.Items.Add(i)
                Catch
                    ' a file that is no item stays where it is, unread
                End Try
            Next
            For Each strSub In Directory.GetDirectories(f.DirPath)
                Dim meta = Path.Combine(strSub, "folder.xml")
                Dim c As FolderData
                If File.Exists(meta) Then
                    c = FolderData.FromXml(XElement.Load(meta), s, f, False)
                Else
                    c = New FolderData With {.Name = Path.GetFileName(strSub), .Store = s, .Parent = f, .ContainerClass = "IPF.Note"}
                End If
                c.DirPath = strSub
                f.Folders.Add(c)
                LoadDirContent(c, s)
            Next
        End Sub

        Friend Shared Function LoadPst(strFile As String) As StoreData
            Dim s As New StoreData With {.FilePath = strFile, .IsPst = True}
            Dim x = XElement.Load(strFile)
            s.StoreID = CStr(x.Attribute("storeid"))
            s.DisplayName = CStr(x.Attribute("name"))
            s.Root = FolderData.FromXml(x.Element("folder"), s, Nothing, True)
            Return s
        End Function

        Friend Shared Function NewPst(strFile As String, strName As String) As StoreData
            Dim s As New StoreData With {.FilePath = strFile, .IsPst = True, .DisplayName = strName}
            s.Root = New FolderData With {.Name = strName, .Store = s}
            s.Root.Folders.Add(New FolderData With {.Name = "Deleted Items", .Store = s, .Parent = s.Root, .DefaultFolderType = 3})
            s.SavePst()
            Return s
        End Function

        ''' <summary>A real Outlook .pst: unpacked by readpst into .eml files, read into memory, read-only.</summary>
        Friend Shared Function LoadRealPst(strFile As String) As StoreData
            Dim strOut = Path.Combine(Path.GetTempPath(), "readpst-" & NewId())
            Directory.CreateDirectory(strOut)
            Dim psi As New ProcessStartInfo("readpst", "-e -q -b -o """ & strOut & """ """ & strFile & """") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
            Dim p As Process
            Try
                p = Process.Start(psi)
            Catch ex As Exception
                Throw New IOException("Reading an Outlook .pst needs readpst (Debian package pst-utils): " & ex.Message)
            End Try
            p.StandardOutput.ReadToEnd() : p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New IOException("readpst could not read " & strFile)
            Dim s As New StoreData With {.FilePath = strFile, .IsPst = True, .DisplayName = Path.GetFileNameWithoutExtension(strFile)}
            s.Root = New FolderData With {.Name = s.DisplayName, .Store = s, .DirPath = strOut}
            ' readpst puts the top folder of the .pst one level down: that folder is the root.
            Dim dirs = Directory.GetDirectories(strOut)
            Dim strTop = If(dirs.Length = 1 AndAlso Directory.GetFiles(strOut).Length = 0, dirs(0), strOut)
            s.Root.DirPath = strTop
            s.IsReadOnly = True
            LoadDirContent(s.Root, s)
            Try : Directory.Delete(strOut, True) : Catch : End Try
            For Each f In s.Root.AllFolders() : f.DirPath = "" : Next
            Return s
        End Function
    End Class

    ''' <summary>The profile: its stores, the setting that roots them, and look-ups across them.</summary>
    Public Module StoreManager
        Public Const PstFormatName As String = "mailstore-standin-pst"
        Private ReadOnly m_Stores As New List(Of StoreData)
        Private m_Default As StoreData
        Private ReadOnly m_Lock As New Object

        ''' <summary>The root of the local store: MAILSTORE_ROOT, else LocalApplicationData/MailStore.</summary>
        Public ReadOnly Property RootPath As String
            Get
                Dim s = Environment.GetEnvironmentVariable("MAILSTORE_ROOT")
                If String.IsNullOrEmpty(s) Then s = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "MailStore")
                Return s
            End Get
        End Property

        Public ReadOnly Property CurrentUserName As String
            Get
                Dim s = Environment.GetEnvironmentVariable("MAILSTORE_USER")
                If String.IsNullOrEmpty(s) Then s = Environment.UserName
                Return s
            End Get
        End Property

        Public ReadOnly Property CurrentUserAddress As String
            Get
                Dim s = Environment.GetEnvironmentVariable("MAILSTORE_ADDRESS")
                If String.IsNullOrEmpty(s) Then s = Environment.UserName & "@localhost"
                Return s
            End Get
        End Property

        Private ReadOnly DefaultFolderNames As New Dictionary(Of Integer, String()) From {
            {3, {"Deleted Items", "IPF.Note"}}, {4, {"Outbox", "IPF.Note"}}, {5, {"Sent Items", "IPF.Note"}},
            {6, {"Inbox", "IPF.Note"}}, {9, {"Calendar", "IPF.Appointment"}}, {10, {"Contacts", "IPF.Contact"}},
            {11, {"Journal", "IPF.Journal"}}, {12, {"Notes", "IPF.StickyNote"}}, {13, {"Tasks", "IPF.Task"}},
            {16, {"Drafts", "IPF.Note"}}, {23, {"Junk Email", "IPF.Note"}}}

        ''' <summary>Opens the profile (the default store and the other stores under the root) once.</summary>
        Public Function Logon() As StoreData
            SyncLock m_Lock
                If m_Default IsNot Nothing Then Return m_Default
                Dim strRoot = RootPath
                Directory.CreateDirectory(strRoot)
                Dim strDefault = Path.Combine(strRoot, "Mailbox")
                m_Default = StoreData.LoadDir(strDefault, True)
                m_Stores.Insert(0, m_Default)
                For Each d In Directory.GetDirectories(strRoot)
                    If Not String.Equals(Path.GetFullPath(d), Path.GetFullPath(strDefault)) Then m_Stores.Add(StoreData.LoadDir(d, False))
                Next
                For Each kv In DefaultFolderNames
                    GetDefaultFolder(kv.Key)
                Next
                Return m_Default
            End SyncLock
        End Function

        ''' <summary>Forgets the loaded stores, so that the next Logon reads the root again.</summary>
        Public Sub Reset()
            SyncLock m_Lock
                m_Stores.Clear()
                m_Default = Nothing
            End SyncLock
        End Sub

        Public ReadOnly Property Stores As List(Of StoreData)
            Get
                Return m_Stores
            End Get
        End Property

        Public ReadOnly Property DefaultStore As StoreData
            Get
                Return Logon()
            End Get
        End Property

        Public Function GetDefaultFolder(intType As Integer) As FolderData
            Dim s = Logon()
            For Each f In s.Root.Folders
                If f.DefaultFolderType = intType Then Return f
            Next
            Dim names As String() = Nothing
            If Not DefaultFolderNames.TryGetValue(intType, names) Then Throw New ArgumentException("No such default folder: " & intType)
            Dim g = s.Root.FindChild(names(0))
            If g Is Nothing Then
                g = s.Root.AddFolder(names(0), names(1))
            End If
            g.DefaultFolderType = intType
            s.WriteFolder(g)
            Return g
        End Function

        ''' <summary>Opens (or creates, if it does not exist) a .pst file and adds it to the profile.</summary>
        Public Function AddPst(strFile As String, Optional strDisplayName As String = "") As StoreData
            SyncLock m_Lock
                Dim strFull = Path.GetFullPath(strFile)
                For Each s In m_Stores
                    If s.IsPst AndAlso String.Equals(s.FilePath, strFull, StringComparison.OrdinalIgnoreCase) Then Return s
                Next
                Dim st As StoreData
                If File.Exists(strFull) AndAlso New FileInfo(strFull).Length > 0 Then
                    If IsRealPst(strFull) Then
                        st = StoreData.LoadRealPst(strFull)
                    Else
                        st = StoreData.LoadPst(strFull)
                    End If
                Else
                    If String.IsNullOrEmpty(strDisplayName) Then strDisplayName = Path.GetFileNameWithoutExtension(strFull)
                    Directory.CreateDirectory(Path.GetDirectoryName(strFull))
                    st = StoreData.NewPst(strFull, strDisplayName)
                End If
                If Not String.IsNullOrEmpty(strDisplayName) AndAlso Not st.IsReadOnly AndAlso st.DisplayName <> strDisplayName Then
                    st.DisplayName = strDisplayName : st.Root.Name = strDisplayName : st.SavePst()
                End If
                m_Stores.Add(st)
                Return st
            End SyncLock
        End Function

        Public Sub RemoveStore(s As StoreData)
            SyncLock m_Lock
                If s.IsPst Then s.SavePst()
                m_Stores.Remove(s)
            End SyncLock
        End Sub

        ''' <summary>True for Outlook's own PST/OST files (they begin with "!BDN").</summary>
        Public Function IsRealPst(strFile As String) As Boolean
            Dim b(3) As Byte
            Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                If fs.Read(b, 0, 4) < 4 Then Return False
            End Using
            Return b(0) = &H21 AndAlso b(1) = &H42 AndAlso b(2) = &H44 AndAlso b(3) = &H4E
        End Function

        Public Function FindStore(strStoreID As String) As StoreData
            Logon()
            For Each s In m_Stores
                If String.Equals(s.StoreID, strStoreID, StringComparison.OrdinalIgnoreCase) Then Return s
            Next
            Return Nothing
        End Function

        Public Function FindFolder(strEntryID As String, Optional strStoreID As String = "") As FolderData
            Logon()
            For Each s In m_Stores
                If strStoreID <> "" AndAlso Not String.Equals(s.StoreID, strStoreID, StringComparison.OrdinalIgnoreCase) Then Continue For
                For Each f In s.Root.AllFolders()
                    If String.Equals(f.EntryID, strEntryID, StringComparison.OrdinalIgnoreCase) Then Return f
                Next
            Next
            Return Nothing
        End Function

        Public Function FindItem(strEntryID As String, Optional strStoreID As String = "") As ItemData
            Logon()
            For Each s In m_Stores
                If strStoreID <> "" AndAlso Not String.Equals(s.StoreID, strStoreID, StringComparison.OrdinalIgnoreCase) Then Continue For
                For Each f In s.Root.AllFolders()
                    For Each i In f.Items
                        If String.Equals(i.EntryID, strEntryID, StringComparison.OrdinalIgnoreCase) Then Return i
                    Next
                Next
            Next
            ' Not in memory: an item another process saved since this one logged on (in a folder it may have made).
            For Each s In m_Stores
                If s.IsPst OrElse (strStoreID <> "" AndAlso Not String.Equals(s.StoreID, strStoreID, StringComparison.OrdinalIgnoreCase)) Then Continue For
                For Each strFile In Directory.GetFiles(s.FilePath, strEntryID & ".xml", SearchOption.AllDirectories)
                    Dim f = FolderOfDir(s, Path.GetDirectoryName(strFile))
                    Dim i = ItemData.FromXml(XElement.Load(strFile)) : i.Folder = f : f.Items.Add(i)
                    Return i
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>The folder of a store's directory; one made by another process is read in from its folder.xml.</summary>
        Private Function FolderOfDir(s As StoreData, strDir As String) As FolderData
            Dim f = s.Root.AllFolders().FirstOrDefault(Function(g) String.Equals(g.DirPath, strDir))
            If f IsNot Nothing Then Return f
            Dim p = FolderOfDir(s, Path.GetDirectoryName(strDir))
            f = FolderData.FromXml(XElement.Load(Path.Combine(strDir, "folder.xml")), s, p, False)
            f.DirPath = strDir : p.Folders.Add(f)
            Return f
        End Function

        ''' <summary>"\\Store\Folder\Sub" (or "Store\Folder") to a folder; Nothing when absent.</summary>
        Public Function FindFolderByPath(strPath As String) As FolderData
            Logon()
            Dim parts = strPath.TrimStart("\"c).Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
            If parts.Length = 0 Then Return Nothing
            For Each s In m_Stores
                If Not String.Equals(s.DisplayName, parts(0), StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim f = s.Root
                For k = 1 To parts.Length - 1
                    f = f.FindChild(parts(k))
                    If f Is Nothing Then Exit For
                Next
                If f IsNot Nothing Then Return f
            Next
            Return Nothing
        End Function

        Public Function NewId() As String
            Return "0000000" & Guid.NewGuid().ToString("N").ToUpperInvariant()
        End Function

        Public Function SafeName(s As String) As String
            For Each c In Path.GetInvalidFileNameChars()
                s = s.Replace(c, "_"c)
            Next
            s = s.Replace("\"c, "_"c).Replace("/"c, "_"c).Trim()
            If s = "" OrElse s = "." OrElse s = ".." Then s = "_"
            Return s
        End Function
    End Module
End Namespace
