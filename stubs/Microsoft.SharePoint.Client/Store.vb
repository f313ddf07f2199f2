' Stand-in for the SharePoint server's content database: the local store behind the stand-in client
' object model (Microsoft.SharePoint.Client) and the local Lists/Authentication web services
' (stubs/SharePointServer). One folder per site URL under a root folder given by a setting:
'   environment variable PELDENOR_SHAREPOINT_STORE, else appSettings key "SharePointStoreRoot" of the
'   program's .config, else <LocalApplicationData>/PeldeNor/SharePointStore.
' A site folder holds site.xml (title, users, lists, fields, items) and files/ (attachments and
' documents by server-relative path below the site).
Imports System.IO
Imports System.Xml.Linq
Imports System.Globalization

Namespace Microsoft.SharePoint.Client.LocalStore

    Public Class StoreUser
        Public Id As Integer
        Public LoginName As String = ""
        Public Title As String = ""
        Public Email As String = ""
        Public IsSiteAdmin As Boolean
        Public Password As String = ""
        Public JobTitle As String = ""
        Public Department As String = ""
        Public MobilePhone As String = ""
        Public UserGuid As Guid = Guid.NewGuid
    End Class

    Public Class StoreGroup
        Public Id As Integer
        Public Title As String = ""
        Public Members As New List(Of Integer)
    End Class

    Public Class StoreField
        Public Id As Guid = Guid.NewGuid
        Public InternalName As String = ""
        Public Title As String = ""
        Public TypeAsString As String = "Text"
        Public Hidden As Boolean
        Public [ReadOnly] As Boolean
        Public Sealed As Boolean
        Public Required As Boolean
        Public RichText As Boolean
        Public MultipleValues As Boolean
        Public FillInChoice As Boolean
        Public EditFormat As Integer
        Public LookupList As String = ""
        Public LookupField As String = ""
        Public DefaultValue As String = ""
        Public Description As String = ""
        Public Choices As New List(Of String)

        Public ReadOnly Property Kind As FieldType
            Get
                Return StoreTypes.KindOf(TypeAsString)
            End Get
        End Property

        Public Function ToSchemaXml() As String
            Dim x As New XElement("Field",
                New XAttribute("ID", Id.ToString("B")),
                New XAttribute("Type", TypeAsString),
                New XAttribute("Name", InternalName),
                New XAttribute("StaticName", InternalName),
                New XAttribute("DisplayName", Title),
                New XAttribute("Required", If(Required, "TRUE", "FALSE")),
                New XAttribute("Hidden", If(Hidden, "TRUE", "FALSE")),
                New XAttribute("ReadOnly", If([ReadOnly], "TRUE", "FALSE")))
            If RichText Then x.Add(New XAttribute("RichText", "TRUE"))
            If MultipleValues Then x.Add(New XAttribute("Mult", "TRUE"))
            If LookupList <> "" Then x.Add(New XAttribute("List", LookupList))
            If LookupField <> "" Then x.Add(New XAttribute("ShowField", LookupField))
            If Choices.Count > 0 Then
                x.Add(New XElement("CHOICES", Choices.Select(Function(c) New XElement("CHOICE", c))))
            End If
            If DefaultValue <> "" Then x.Add(New XElement("Default", DefaultValue))
            Return x.ToString(SaveOptions.DisableFormatting)
        End Function

        ''' <summary>Reads a Field element (AddFieldAsXml, SchemaXml): only the attributes the store keeps.</summary>
        Public Sub ApplySchemaXml(strXml As String, blnSetName As Boolean)
            Dim x As XElement = XElement.Parse(strXml)
            Dim a = Function(n As String) As String
                        Dim at = x.Attributes.FirstOrDefault(Function(t) String.Equals(t.Name.LocalName, n, StringComparison.OrdinalIgnoreCase))
                        Return If(at Is Nothing, Nothing, at.Value)
                    End Function
            If a("Type") IsNot Nothing Then TypeAsString = a("Type")
            If blnSetName Then
                Dim strName As String = If(a("Name"), If(a("StaticName"), a("DisplayName")))
                If strName IsNot Nothing Then InternalName = StoreTypes.EncodeInternalName(strName)
            End If
            If a("DisplayName") IsNot Nothing Then Title = a("DisplayName")
            If Title = "" Then Title = InternalName
            If a("ID") IsNot Nothing Then
                Dim g As Guid
                If Guid.TryParse(a("ID"), g) Then Id = g
            End If
            If a("Required") IsNot Nothing Then Required = StoreTypes.IsTrue(a("Required"))
            If a("Hidden") IsNot Nothing Then Hidden = StoreTypes.IsTrue(a("Hidden"))
            If a("ReadOnly") IsNot Nothing Then [ReadOnly] = StoreTypes.IsTrue(a("ReadOnly"))
            If a("RichText") IsNot Nothing Then RichText = StoreTypes.IsTrue(a("RichText"))
            If a("Mult") IsNot Nothing Then MultipleValues = StoreTypes.IsTrue(a("Mult"))
            If a("List") IsNot Nothing Then LookupList = a("List")
            If a("ShowField") IsNot Nothing Then LookupField = a("ShowField")
            If a("Description") IsNot Nothing Then Description = a("Description")
            If TypeAsString.EndsWith("Multi", StringComparison.OrdinalIgnoreCase) AndAlso TypeAsString <> "MultiChoice" Then
                MultipleValues = True
            End If
            Dim xc = x.Elements.FirstOrDefault(Function(e) e.Name.LocalName.ToUpperInvariant = "CHOICES")
            If xc IsNot Nothing Then
                Choices = xc.Elements.Select(Function(e) e.Value).ToList
            End If
            Dim xd = x.Elements.FirstOrDefault(Function(e) e.Name.LocalName.ToUpperInvariant = "DEFAULT")
            If xd IsNot Nothing Then DefaultValue = xd.Value
        End Sub
    End Class

    Public Class StoreItem
        Public Id As Integer
        Public Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    End Class

    Public Class StoreList
        Public Id As Guid = Guid.NewGuid
        Public Title As String = ""
        Public Description As String = ""
        Public BaseTemplate As Integer = 100
        Public Hidden As Boolean
        Public Created As Date = Date.Now
        Public UrlName As String = ""
        Public NextItemId As Integer = 1
        Public Fields As New List(Of StoreField)
        Public Items As New List(Of StoreItem)
        Public IsUserInfoList As Boolean

        Public Function FindField(strName As String) As StoreField
            Dim f = Fields.FirstOrDefault(Function(x) String.Equals(x.InternalName, strName, StringComparison.OrdinalIgnoreCase))
            If f Is Nothing Then f = Fields.FirstOrDefault(Function(x) String.Equals(x.Title, strName, StringComparison.OrdinalIgnoreCase))
            Return f
        End Function

        Public Function FindItem(intId As Integer) As StoreItem
            Return Items.FirstOrDefault(Function(x) x.Id = intId)
        End Function

        Public ReadOnly Property BaseType As Integer
            Get
                Select Case BaseTemplate
                    Case 101, 109 : Return 1
                    Case 108 : Return 3
                    Case 102 : Return 4
                    Case 1100 : Return 5
                    Case Else : Return 0
                End Select
            End Get
        End Property

        Public Function RootFolderUrl(site As StoreSite) As String
            If BaseType = 1 Then Return site.ServerRelativeUrl.TrimEnd("/"c) & "/" & UrlName
            Return site.ServerRelativeUrl.TrimEnd("/"c) & "/Lists/" & UrlName
        End Function

        ''' <summary>Adds the columns every list of the template has.</summary>
        Public Sub AddBuiltInFields()
            Dim add = Sub(strName As String, strTitle As String, strType As String, blnReadOnly As Boolean, blnHidden As Boolean)
                          If FindField(strName) Is Nothing Then
                              Fields.Add(New StoreField With {.InternalName = strName, .Title = strTitle, .TypeAsString = strType, .ReadOnly = blnReadOnly, .Hidden = blnHidden, .Sealed = blnReadOnly})
                          End If
                      End Sub
            add("ID", "ID", "Counter", True, False)
            add("Title", "Title", "Text", False, False)
            add("ContentType", "Content Type", "Computed", False, False)
            add("Created", "Created", "DateTime", True, False)
            add("Modified", "Modified", "DateTime", True, False)
            add("Author", "Created By", "User", True, False)
            add("Editor", "Modified By", "User", True, False)
            add("Attachments", "Attachments", "Attachments", False, False)
            add("_UIVersionString", "Version", "Text", True, False)
            add("LinkTitle", "Title", "Computed", True, False)
            add("GUID", "GUID", "Guid", True, True)
            add("FileRef", "URL Path", "Lookup", True, True)
            Select Case BaseTemplate
                Case 107, 171
                    add("Status", "Task Status", "Choice", False, False)
                    add("Priority", "Priority", "Choice", False, False)
                    add("AssignedTo", "Assigned To", "User", False, False)
                    add("StartDate", "Start Date", "DateTime", False, False)
                    add("DueDate", "Due Date", "DateTime", False, False)
                    add("PercentComplete", "% Complete", "Number", False, False)
                    add("Body", "Description", "Note", False, False)
                Case 106
                    add("EventDate", "Start Time", "DateTime", False, False)
                    add("EndDate", "End Time", "DateTime", False, False)
                    add("Location", "Location", "Text", False, False)
                    add("Description", "Description", "Note", False, False)
                    add("fAllDayEvent", "All Day Event", "AllDayEvent", False, False)
                Case 104
                    add("Body", "Body", "Note", False, False)
                    add("Expires", "Expires", "DateTime", False, False)
                Case 105
                    add("FirstName", "First Name", "Text", False, False)
                    add("Email", "E-mail Address", "Text", False, False)
                    add("Company", "Company", "Text", False, False)
                    add("WorkPhone", "Business Phone", "Text", False, False)
                    add("CellPhone", "Mobile Number", "Text", False, False)
            End Select
        End Sub
    End Class

    Public Class StoreSite
        Public Url As String = ""
        Public Title As String = ""
        Public Id As Guid = Guid.NewGuid
        Public Created As Date = Date.Now
        Public NextUserId As Integer = 1
        Public Users As New List(Of StoreUser)
        Public Groups As New List(Of StoreGroup)
        Public Lists As New List(Of StoreList)
        Public Folder As String = ""
        Public IsNew As Boolean

        Public ReadOnly Property ServerRelativeUrl As String
            Get
                Dim p As String = New Uri(Url).AbsolutePath
                If p = "" Then p = "/"
                Return p
            End Get
        End Property

        Public Function FindList(strTitleOrId As String) As StoreList
            Dim g As Guid
            If Guid.TryParse(strTitleOrId, g) Then
                Dim l = Lists.FirstOrDefault(Function(x) x.Id = g)
                If l IsNot Nothing Then Return l
            End If
            Dim t = Lists.FirstOrDefault(Function(x) String.Equals(x.Title, strTitleOrId, StringComparison.OrdinalIgnoreCase))
            If t Is Nothing Then t = Lists.FirstOrDefault(Function(x) String.Equals(x.UrlName, strTitleOrId, StringComparison.OrdinalIgnoreCase))
            Return t
        End Function

        Public Function FindUser(strLoginOrEmail As String) As StoreUser
            If strLoginOrEmail Is Nothing Then Return Nothing
            Dim s As String = strLoginOrEmail.Trim
            Dim u = Users.FirstOrDefault(Function(x) String.Equals(x.LoginName, s, StringComparison.OrdinalIgnoreCase))
            If u Is Nothing Then u = Users.FirstOrDefault(Function(x) x.Email <> "" AndAlso String.Equals(x.Email, s, StringComparison.OrdinalIgnoreCase))
            If u Is Nothing Then u = Users.FirstOrDefault(Function(x) String.Equals(StoreTypes.ShortLogin(x.LoginName), StoreTypes.ShortLogin(s), StringComparison.OrdinalIgnoreCase))
            If u Is Nothing Then u = Users.FirstOrDefault(Function(x) String.Equals(x.Title, s, StringComparison.OrdinalIgnoreCase))
            Return u
        End Function

        ''' <summary>Returns the user with that login, adding it to the site the first time it is seen.</summary>
        Public Function EnsureUser(strLogin As String) As StoreUser
            Dim u = FindUser(strLogin)
            If u Is Nothing Then
                u = New StoreUser With {.Id = NextUserId, .LoginName = strLogin.Trim, .Title = StoreTypes.ShortLogin(strLogin.Trim)}
                If strLogin.Contains("@") Then u.Email = strLogin.Trim
                u.IsSiteAdmin = (Users.Count = 0)
                NextUserId += 1
                Users.Add(u)
            End If
            Return u
        End Function

        ''' <summary>The site's user information list, built from its users.</summary>
        Public Function UserInfoList() As StoreList
            Dim l As New StoreList With {.Id = New Guid(Id.ToByteArray.Reverse.ToArray), .Title = "User Information List", .BaseTemplate = 112, .Hidden = True, .UrlName = "users", .IsUserInfoList = True, .Created = Created}
            l.AddBuiltInFields()
            For Each strF In {"Name", "EMail", "JobTitle", "Department", "MobilePhone", "IsSiteAdmin", "IsActive", "UserGuid"}
                l.Fields.Add(New StoreField With {.InternalName = strF, .Title = strF, .TypeAsString = If(strF.StartsWith("Is"), "Boolean", "Text")})
            Next
            For Each u In Users
                Dim it As New StoreItem With {.Id = u.Id}
                it.Values("ID") = u.Id
                it.Values("Title") = u.Title
                it.Values("Name") = u.LoginName
                it.Values("EMail") = u.Email
                it.Values("JobTitle") = u.JobTitle
                it.Values("Department") = u.Department
                it.Values("MobilePhone") = u.MobilePhone
                it.Values("IsSiteAdmin") = u.IsSiteAdmin
                it.Values("IsActive") = True
                it.Values("GUID") = u.UserGuid
                it.Values("ContentType") = "Person"
                l.Items.Add(it)
            Next
            Return l
        End Function

        Public Function FilePath(strServerRelativeUrl As String) As String
            Dim strRel As String = Uri.UnescapeDataString(strServerRelativeUrl.Replace("\", "/"))
            If strRel.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse strRel.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                strRel = New Uri(strRel).AbsolutePath
            End If
            Dim strSite As String = ServerRelativeUrl.TrimEnd("/"c)
            If strSite <> "" AndAlso strRel.StartsWith(strSite & "/", StringComparison.OrdinalIgnoreCase) Then strRel = strRel.Substring(strSite.Length)
            Dim parts = strRel.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries).Where(Function(p) p <> "." AndAlso p <> "..").ToArray
            Return Path.Combine(Folder, "files", Path.Combine(parts))
        End Function

        Public Function AttachmentFolder(lst As StoreList, intItemId As Integer) As String
            Return FilePath(lst.RootFolderUrl(Me) & "/Attachments/" & intItemId)
        End Function

        Public Function AttachmentNames(lst As StoreList, intItemId As Integer) As List(Of String)
            Dim d As String = AttachmentFolder(lst, intItemId)
            If Not Directory.Exists(d) Then Return New List(Of String)
            Return Directory.GetFiles(d).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToList
        End Function

        ''' <summary>Adds an item with the values given; the built-in columns are filled in.</summary>
        Public Function AddItem(lst As StoreList, values As IDictionary(Of String, Object), user As StoreUser) As StoreItem
            Dim it As New StoreItem With {.Id = lst.NextItemId}
            lst.NextItemId += 1
            it.Values("ID") = it.Id
            it.Values("Created") = Date.Now
            it.Values("GUID") = Guid.NewGuid
            it.Values("_UIVersionString") = "1.0"
            it.Values("ContentType") = "Item"
            If user IsNot Nothing Then it.Values("Author") = New FieldUserValue With {.LookupId = user.Id, .LookupValue = user.Title, .Email = user.Email}
            For Each f In lst.Fields
                If f.DefaultValue <> "" AndAlso Not values.ContainsKey(f.InternalName) Then
                    it.Values(f.InternalName) = StoreTypes.Coerce(Me, f, f.DefaultValue)
                End If
            Next
            lst.Items.Add(it)
            SetValues(lst, it, values, user)
            Return it
        End Function

        Public Sub SetValues(lst As StoreList, it As StoreItem, values As IDictionary(Of String, Object), user As StoreUser)
            For Each kv In values
                Dim f As StoreField = lst.FindField(kv.Key)
                If f Is Nothing Then
                    Throw New ServerException("Column '" & kv.Key & "' does not exist. It may have been deleted by another user.", "System.ArgumentException", -2147024809)
                End If
                If f.InternalName = "ID" OrElse f.Kind = FieldType.Computed OrElse f.Kind = FieldType.Attachments Then Continue For
                it.Values(f.InternalName) = StoreTypes.Coerce(Me, f, kv.Value)
            Next
            it.Values("Modified") = Date.Now
            If user IsNot Nothing Then it.Values("Editor") = New FieldUserValue With {.LookupId = user.Id, .LookupValue = user.Title, .Email = user.Email}
        End Sub

        ''' <summary>Values of an item as the client sees them, with the computed columns.</summary>
        Public Function ReadValues(lst As StoreList, it As StoreItem) As Dictionary(Of String, Object)
            Dim d As New Dictionary(Of String, Object)(it.Values, StringComparer.OrdinalIgnoreCase)
            d.Remove("__updated")
            If Not lst.IsUserInfoList Then
                d("Attachments") = AttachmentNames(lst, it.Id).Count > 0
                d("FileRef") = lst.RootFolderUrl(Me) & "/" & it.Id & "_.000"
                d("FileDirRef") = lst.RootFolderUrl(Me)
                If d.ContainsKey("Title") Then d("LinkTitle") = d("Title")
            End If
            For Each f In lst.Fields
                If Not d.ContainsKey(f.InternalName) Then d(f.InternalName) = Nothing
            Next
            Return d
        End Function
    End Class

    ''' <summary>Type rules of the store: field type names, value conversion, XML form of values.</summary>
    Public Module StoreTypes

        Public Function IsTrue(s As String) As Boolean
            If s Is Nothing Then Return False
            Select Case s.Trim.ToUpperInvariant
                Case "TRUE", "1", "-1", "YES" : Return True
                Case Else : Return False
            End Select
        End Function

        Public Function ShortLogin(s As String) As String
            If s Is Nothing Then Return ""
            Dim r As String = s
            If r.Contains("|") Then r = r.Substring(r.LastIndexOf("|"c) + 1)
            If r.Contains("\") Then r = r.Substring(r.LastIndexOf("\"c) + 1)
            Return r
        End Function

        Public Function EncodeInternalName(s As String) As String
            Dim sb As New Text.StringBuilder
            For Each c As Char In s
                If Char.IsLetterOrDigit(c) OrElse c = "_"c Then
                    sb.Append(c)
                Else
                    sb.Append("_x" & AscW(c).ToString("x4") & "_")
                End If
            Next
            Dim r As String = sb.ToString
            If r.Length > 32 Then r = r.Substring(0, 32)
            Return r
        End Function

        Public Function KindOf(strType As String) As FieldType
            Select Case If(strType, "").ToUpperInvariant
                Case "LOOKUPMULTI" : Return FieldType.Lookup
                Case "USERMULTI" : Return FieldType.User
                Case "NOTE" : Return FieldType.Note
            End Select
            Dim k As FieldType
            If [Enum].TryParse(strType, True, k) Then Return k
            Return FieldType.Text
        End Function

        Public Function TypeName(k As FieldType) As String
            Return k.ToString
        End Function

        Private Function ToDate(v As Object) As Object
            If v Is Nothing Then Return Nothing
            If TypeOf v Is Date Then Return v
            Dim s As String = CStr(v).Trim
            If s = "" Then Return Nothing
            Dim d As Date
            If Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, d) Then Return d
            If Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return d
            Throw New ServerException("Invalid date/time value", "Microsoft.SharePoint.SPException", -2130575190)
        End Function

        Private Function ToNumber(v As Object) As Object
            If v Is Nothing Then Return Nothing
            If TypeOf v Is String Then
                Dim s As String = CStr(v).Trim
                If s = "" Then Return Nothing
                Dim d As Double
                If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
                If Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return d
                Throw New ServerException("Invalid number value.", "Microsoft.SharePoint.SPException", -2130575190)
            End If
            Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
        End Function

        Private Function SplitMulti(s As String) As String()
            Return s.Split({";#"}, StringSplitOptions.RemoveEmptyEntries)
        End Function

        Private Function ToUser(site As StoreSite, v As Object) As FieldUserValue
            If v Is Nothing Then Return Nothing
            If TypeOf v Is FieldUserValue Then
                Dim fu = DirectCast(v, FieldUserValue)
                If fu.LookupId = 0 AndAlso fu.LookupValue <> "" Then Return ToUser(site, fu.LookupValue)
                Dim u0 = site.Users.FirstOrDefault(Function(x) x.Id = fu.LookupId)
                If u0 Is Nothing AndAlso fu.LookupValue <> "" Then u0 = site.FindUser(fu.LookupValue)
                If u0 Is Nothing Then Throw New ServerException("The user does not exist or is not unique.", "Microsoft.SharePoint.SPException", -2146232832)
                Return New FieldUserValue With {.LookupId = u0.Id, .LookupValue = u0.Title, .Email = u0.Email}
            End If
            If TypeOf v Is FieldLookupValue Then Return ToUser(site, CType(v, FieldLookupValue).LookupId)
            Dim s As String = CStr(v).Trim
            If s = "" Then Return Nothing
            Dim intId As Integer
            Dim strIdPart As String = s
            If s.Contains(";#") Then strIdPart = s.Substring(0, s.IndexOf(";#"))
            Dim u As StoreUser
            If Integer.TryParse(strIdPart, intId) Then
                u = site.Users.FirstOrDefault(Function(x) x.Id = intId)
            Else
                u = site.EnsureUser(s)
            End If
            If u Is Nothing Then Throw New ServerException("The user does not exist or is not unique.", "Microsoft.SharePoint.SPException", -2146232832)
            Return New FieldUserValue With {.LookupId = u.Id, .LookupValue = u.Title, .Email = u.Email}
        End Function

        Private Function ToLookup(site As StoreSite, f As StoreField, v As Object) As FieldLookupValue
            If v Is Nothing Then Return Nothing
            If TypeOf v Is FieldLookupValue Then
                Dim lv = DirectCast(v, FieldLookupValue)
                Return New FieldLookupValue With {.LookupId = lv.LookupId, .LookupValue = LookupText(site, f, lv.LookupId, lv.LookupValue)}
            End If
            Dim s As String = CStr(v).Trim
            If s = "" Then Return Nothing
            Dim strId As String = s
            Dim strText As String = ""
            If s.Contains(";#") Then
                strId = s.Substring(0, s.IndexOf(";#"))
                strText = s.Substring(s.IndexOf(";#") + 2)
            End If
            Dim intId As Integer
            If Not Integer.TryParse(strId, intId) Then
                Throw New ServerException("Invalid lookup value.", "Microsoft.SharePoint.SPException", -2130575190)
            End If
            Return New FieldLookupValue With {.LookupId = intId, .LookupValue = LookupText(site, f, intId, strText)}
        End Function

        Private Function LookupText(site As StoreSite, f As StoreField, intId As Integer, strGiven As String) As String
            If f IsNot Nothing AndAlso f.LookupList <> "" Then
                Dim l = site.FindList(f.LookupList.Trim("{"c, "}"c))
                If l Is Nothing Then l = site.FindList(f.LookupList)
                If l IsNot Nothing Then
                    Dim it = l.FindItem(intId)
                    If it IsNot Nothing Then
                        Dim strShow As String = If(f.LookupField = "", "Title", f.LookupField)
                        Dim o As Object = Nothing
                        If it.Values.TryGetValue(strShow, o) AndAlso o IsNot Nothing Then Return CStr(o)
                    End If
                End If
            End If
            Return If(strGiven, "")
        End Function

        ''' <summary>Converts a value given by a client to the form the field keeps.</summary>
        Public Function Coerce(site As StoreSite, f As StoreField, v As Object) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
            Select Case f.Kind
                Case FieldType.Number, FieldType.Currency
                    Return ToNumber(v)
                Case FieldType.Integer, FieldType.Counter
                    Dim o = ToNumber(v)
                    If o Is Nothing Then Return Nothing
                    Return CInt(o)
                Case FieldType.DateTime
                    Return ToDate(v)
                Case FieldType.Boolean, FieldType.AllDayEvent
                    If TypeOf v Is Boolean Then Return v
                    If TypeOf v Is String AndAlso CStr(v).Trim = "" Then Return Nothing
                    If TypeOf v Is String Then Return IsTrue(CStr(v))
                    Return Convert.ToDouble(v) <> 0
                Case FieldType.User
                    If f.MultipleValues Then
                        Dim lst As New List(Of FieldUserValue)
                        If TypeOf v Is IEnumerable AndAlso Not TypeOf v Is String Then
                            For Each o In DirectCast(v, IEnumerable)
                                Dim fu = ToUser(site, o)
                                If fu IsNot Nothing Then lst.Add(fu)
                            Next
                        Else
                            Dim fu = ToUser(site, v)
                            If fu IsNot Nothing Then lst.Add(fu)
                        End If
                        Return lst.ToArray
                    End If
                    If TypeOf v Is IEnumerable AndAlso Not TypeOf v Is String Then
                        For Each o In DirectCast(v, IEnumerable)
                            Return ToUser(site, o)
                        Next
                        Return Nothing
                    End If
                    Return ToUser(site, v)
                Case FieldType.Lookup
                    If f.MultipleValues Then
                        Dim lst As New List(Of FieldLookupValue)
                        If TypeOf v Is IEnumerable AndAlso Not TypeOf v Is String Then
                            For Each o In DirectCast(v, IEnumerable)
                                Dim fl = ToLookup(site, f, o)
                                If fl IsNot Nothing Then lst.Add(fl)
                            Next
                        Else
                            Dim s As String = CStr(v)
                            Dim parts = SplitMulti(s)
                            For i As Integer = 0 To parts.Length - 1 Step 2
                                Dim intId As Integer
                                If Integer.TryParse(parts(i), intId) Then
                                    lst.Add(New FieldLookupValue With {.LookupId = intId, .LookupValue = LookupText(site, f, intId, If(i + 1 < parts.Length, parts(i + 1), ""))})
                                End If
                            Next
                        End If
                        Return lst.ToArray
                    End If
                    Return ToLookup(site, f, v)
                Case FieldType.MultiChoice
                    If TypeOf v Is IEnumerable AndAlso Not TypeOf v Is String Then
                        Return DirectCast(v, IEnumerable).Cast(Of Object).Select(Function(o) CStr(o)).ToArray
                    End If
                    Return SplitMulti(CStr(v))
                Case FieldType.URL
                    If TypeOf v Is FieldUrlValue Then Return v
                    Dim s As String = CStr(v)
                    Dim r As New FieldUrlValue
                    Dim intP As Integer = s.IndexOf(", ")
                    If intP >= 0 Then
                        r.Url = s.Substring(0, intP) : r.Description = s.Substring(intP + 2)
                    Else
                        r.Url = s : r.Description = s
                    End If
                    Return r
                Case FieldType.Guid
                    If TypeOf v Is Guid Then Return v
                    Return New Guid(CStr(v))
                Case Else
                    If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                    If TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then Return Convert.ToString(v, CultureInfo.InvariantCulture)
                    Return CStr(v)
            End Select
        End Function

        ''' <summary>Text form of a value, as the Lists web service sends it (ows_ attributes).</summary>
        Public Function ToWireText(v As Object) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
            If TypeOf v Is Double Then Return CDbl(v).ToString("0.##############", CultureInfo.InvariantCulture)
            If TypeOf v Is FieldLookupValue Then Return CType(v, FieldLookupValue).LookupId & ";#" & CType(v, FieldLookupValue).LookupValue
            If TypeOf v Is FieldUrlValue Then Return CType(v, FieldUrlValue).Url & ", " & CType(v, FieldUrlValue).Description
            If TypeOf v Is FieldLookupValue() Then Return String.Join(";#", DirectCast(v, FieldLookupValue()).Select(Function(x) x.LookupId & ";#" & x.LookupValue))
            If TypeOf v Is String() Then Return ";#" & String.Join(";#", DirectCast(v, String())) & ";#"
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        Friend Function ValueToXml(strName As String, v As Object) As XElement
            Dim x As New XElement("V", New XAttribute("n", strName))
            If v Is Nothing Then
                x.Add(New XAttribute("t", "null"))
            ElseIf TypeOf v Is String Then
                x.Add(New XAttribute("t", "s"), CStr(v))
            ElseIf TypeOf v Is Integer Then
                x.Add(New XAttribute("t", "i"), CInt(v).ToString(CultureInfo.InvariantCulture))
            ElseIf TypeOf v Is Double Then
                x.Add(New XAttribute("t", "n"), CDbl(v).ToString("R", CultureInfo.InvariantCulture))
            ElseIf TypeOf v Is Date Then
                x.Add(New XAttribute("t", "d"), CDate(v).ToString("o", CultureInfo.InvariantCulture))
            ElseIf TypeOf v Is Boolean Then
                x.Add(New XAttribute("t", "b"), If(CBool(v), "1", "0"))
            ElseIf TypeOf v Is Guid Then
                x.Add(New XAttribute("t", "g"), CType(v, Guid).ToString)
            ElseIf TypeOf v Is FieldUserValue() Then
                x.Add(New XAttribute("t", "um"), DirectCast(v, FieldUserValue()).Select(Function(u) New XElement("E", New XAttribute("id", u.LookupId), New XAttribute("email", If(u.Email, "")), u.LookupValue)))
            ElseIf TypeOf v Is FieldLookupValue() Then
                x.Add(New XAttribute("t", "lm"), DirectCast(v, FieldLookupValue()).Select(Function(u) New XElement("E", New XAttribute("id", u.LookupId), u.LookupValue)))
            ElseIf TypeOf v Is FieldUserValue Then
                Dim u = DirectCast(v, FieldUserValue)
                x.Add(New XAttribute("t", "u"), New XAttribute("id", u.LookupId), New XAttribute("email", If(u.Email, "")), u.LookupValue)
            ElseIf TypeOf v Is FieldLookupValue Then
                Dim u = DirectCast(v, FieldLookupValue)
                x.Add(New XAttribute("t", "l"), New XAttribute("id", u.LookupId), u.LookupValue)
            ElseIf TypeOf v Is FieldUrlValue Then
                Dim u = DirectCast(v, FieldUrlValue)
                x.Add(New XAttribute("t", "url"), New XAttribute("desc", If(u.Description, "")), u.Url)
            ElseIf TypeOf v Is String() Then
                x.Add(New XAttribute("t", "m"), DirectCast(v, String()).Select(Function(s) New XElement("E", s)))
            Else
                x.Add(New XAttribute("t", "s"), Convert.ToString(v, CultureInfo.InvariantCulture))
            End If
            Return x
        End Function

        Friend Function ValueFromXml(x As XElement) As Object
            Select Case CStr(x.Attribute("t"))
                Case "null" : Return Nothing
                Case "i" : Return Integer.Parse(x.Value, CultureInfo.InvariantCulture)
                Case "n" : Return Double.Parse(x.Value, CultureInfo.InvariantCulture)
                Case "d" : Return Date.Parse(x.Value, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                Case "b" : Return x.Value = "1"
                Case "g" : Return New Guid(x.Value)
                Case "u" : Return New FieldUserValue With {.LookupId = CInt(x.Attribute("id")), .LookupValue = x.Value, .Email = CStr(x.Attribute("email"))}
                Case "l" : Return New FieldLookupValue With {.LookupId = CInt(x.Attribute("id")), .LookupValue = x.Value}
                Case "um" : Return x.Elements("E").Select(Function(e) New FieldUserValue With {.LookupId = CInt(e.Attribute("id")), .LookupValue = e.Value, .Email = CStr(e.Attribute("email"))}).ToArray
                Case "lm" : Return x.Elements("E").Select(Function(e) New FieldLookupValue With {.LookupId = CInt(e.Attribute("id")), .LookupValue = e.Value}).ToArray
                Case "url" : Return New FieldUrlValue With {.Url = x.Value, .Description = CStr(x.Attribute("desc"))}
                Case "m" : Return x.Elements("E").Select(Function(e) e.Value).ToArray
                Case Else : Return x.Value
            End Select
        End Function
    End Module

    ''' <summary>Opens, locks and saves the site folders of the store.</summary>
    Public NotInheritable Class SiteStore

        Private Sub New()
        End Sub

        ''' <summary>The root folder of the store (see the top of this file).</summary>
        Public Shared Property RootFolder As String
            Get
                If mstrRoot <> "" Then Return mstrRoot
                Dim s As String = Environment.GetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE")
                If String.IsNullOrEmpty(s) Then
                    Try
                        s = System.Configuration.ConfigurationManager.AppSettings("SharePointStoreRoot")
                    Catch
                        s = Nothing
                    End Try
                End If
                If String.IsNullOrEmpty(s) Then s = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "PeldeNor", "SharePointStore")
                Return s
            End Get
            Set(value As String)
                mstrRoot = value
            End Set
        End Property
        Private Shared mstrRoot As String = ""

        ''' <summary>"HTTP://Host:81/sites/Team/" gives "http://host:81/sites/team".</summary>
        Public Shared Function NormalizeUrl(strUrl As String) As String
            Dim s As String = If(strUrl, "").Trim.Replace("\", "/")
            If Not s.Contains("://") Then s = "http://" & s.TrimStart("/"c)
            Dim u As New Uri(s)
            Dim p As String = Uri.UnescapeDataString(u.AbsolutePath)
            For Each strTail In {"/_vti_bin/lists.asmx", "/_vti_bin/authentication.asmx", "/_vti_bin"}
                If p.EndsWith(strTail, StringComparison.OrdinalIgnoreCase) Then p = p.Substring(0, p.Length - strTail.Length)
            Next
            Dim intAll As Integer = p.IndexOf("/Lists/", StringComparison.OrdinalIgnoreCase)
            If intAll >= 0 AndAlso p.EndsWith(".aspx", StringComparison.OrdinalIgnoreCase) Then p = p.Substring(0, intAll)
            p = p.TrimEnd("/"c)
            Return (u.Scheme & "://" & u.Authority & p).ToLowerInvariant
        End Function

        Public Shared Function SiteFolder(strUrl As String) As String
            Dim s As String = NormalizeUrl(strUrl)
            s = s.Substring(s.IndexOf("://") + 3)
            Dim sb As New Text.StringBuilder
            For Each c As Char In s
                If Char.IsLetterOrDigit(c) OrElse c = "."c OrElse c = "-"c Then sb.Append(c) Else sb.Append("_"c)
            Next
            Return Path.Combine(RootFolder, sb.ToString)
        End Function

        ''' <summary>Makes the site's lock file, removed when disposed, so that two programs never write at once
        ''' (made only if absent: Mono does not keep a file's sharing mode across processes).</summary>
        Public Shared Function Lock(strUrl As String) As IDisposable
            Dim d As String = SiteFolder(strUrl)
            Directory.CreateDirectory(d)
            Dim f As String = Path.Combine(d, "site.lock")
            Dim sw = Stopwatch.StartNew
            Do
                Try
                    Return New FileStream(f, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None, 4096, FileOptions.DeleteOnClose)
                Catch ex As IOException
                    If sw.ElapsedMilliseconds > 20000 Then
                        ' a lock older than the wait was left by a program ended while it held it
                        If IO.File.GetLastWriteTimeUtc(f) >= Date.UtcNow.AddMilliseconds(-20000) Then Throw New ServerException("The site is locked by another program.", "Microsoft.SharePoint.SPException", -2147467259)
                        IO.File.Delete(f)
                    End If
                    Threading.Thread.Sleep(50)
                End Try
            Loop
        End Function

        ''' <summary>Reads a site; a URL seen for the first time gives a new empty site.</summary>
        Public Shared Function Open(strUrl As String) As StoreSite
            Dim site As New StoreSite With {.Url = NormalizeUrl(strUrl), .Folder = SiteFolder(strUrl)}
            Dim f As String = Path.Combine(site.Folder, "site.xml")
            If Not IO.File.Exists(f) Then
                Dim segs = New Uri(site.Url).AbsolutePath.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
                site.Title = If(segs.Length > 0, segs.Last, New Uri(site.Url).Host)
                site.IsNew = True
                Return site
            End If
            Dim x As XElement = XElement.Load(f)
            site.Title = CStr(x.Attribute("Title"))
            site.Id = New Guid(CStr(x.Attribute("Id")))
            site.Created = Date.Parse(CStr(x.Attribute("Created")), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
            site.NextUserId = CInt(x.Attribute("NextUserId"))
            For Each xu In x.Element("Users").Elements("User")
                site.Users.Add(New StoreUser With {.Id = CInt(xu.Attribute("Id")), .LoginName = CStr(xu.Attribute("LoginName")), .Title = CStr(xu.Attribute("Title")),
                               .Email = CStr(xu.Attribute("Email")), .IsSiteAdmin = CStr(xu.Attribute("IsSiteAdmin")) = "1", .Password = If(CStr(xu.Attribute("Password")), ""),
                               .JobTitle = If(CStr(xu.Attribute("JobTitle")), ""), .Department = If(CStr(xu.Attribute("Department")), ""),
                               .MobilePhone = If(CStr(xu.Attribute("MobilePhone")), ""), .UserGuid = New Guid(CStr(xu.Attribute("Guid")))})
            Next
            For Each xg In x.Element("Groups").Elements("Group")
                site.Groups.Add(New StoreGroup With {.Id = CInt(xg.Attribute("Id")), .Title = CStr(xg.Attribute("Title")),
                                .Members = xg.Elements("M").Select(Function(m) CInt(m.Value)).ToList})
            Next
            For Each xl In x.Element("Lists").Elements("List")
                Dim l As New StoreList With {.Id = New Guid(CStr(xl.Attribute("Id"))), .Title = CStr(xl.Attribute("Title")), .Description = CStr(xl.Attribute("Description")),
                    .BaseTemplate = CInt(xl.Attribute("BaseTemplate")), .Hidden = CStr(xl.Attribute("Hidden")) = "1", .UrlName = CStr(xl.Attribute("UrlName")),
                    .NextItemId = CInt(xl.Attribute("NextItemId")), .Created = Date.Parse(CStr(xl.Attribute("Created")), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)}
                For Each xf In xl.Element("Fields").Elements("Field")
                    Dim fd As New StoreField With {.Id = New Guid(CStr(xf.Attribute("ID"))), .InternalName = CStr(xf.Attribute("Name"))}
                    fd.ApplySchemaXml(xf.ToString, False)
                    fd.Sealed = CStr(xf.Attribute("Sealed")) = "1"
                    fd.FillInChoice = CStr(xf.Attribute("FillInChoice")) = "1"
                    fd.EditFormat = CInt(If(CStr(xf.Attribute("EditFormat")), "0"))
                    l.Fields.Add(fd)
                Next
                For Each xi In xl.Element("Items").Elements("Item")
                    Dim it As New StoreItem With {.Id = CInt(xi.Attribute("ID"))}
                    For Each xv In xi.Elements("V")
                        it.Values(CStr(xv.Attribute("n"))) = ValueFromXml(xv)
                    Next
                    l.Items.Add(it)
                Next
                site.Lists.Add(l)
            Next
            Return site
        End Function

        Public Shared Sub Save(site As StoreSite)
            Directory.CreateDirectory(site.Folder)
            Dim x As New XElement("Site",
                New XAttribute("Url", site.Url), New XAttribute("Title", site.Title), New XAttribute("Id", site.Id.ToString),
                New XAttribute("Created", site.Created.ToString("o", CultureInfo.InvariantCulture)), New XAttribute("NextUserId", site.NextUserId),
                New XElement("Users", site.Users.Select(Function(u) New XElement("User",
                    New XAttribute("Id", u.Id), New XAttribute("LoginName", u.LoginName), New XAttribute("Title", u.Title), New XAttribute("Email", u.Email),
                    New XAttribute("IsSiteAdmin", If(u.IsSiteAdmin, "1", "0")), New XAttribute("Password", u.Password), New XAttribute("JobTitle", u.JobTitle),
                    New XAttribute("Department", u.Department), New XAttribute("MobilePhone", u.MobilePhone), New XAttribute("Guid", u.UserGuid.ToString)))),
                New XElement("Groups", site.Groups.Select(Function(g) New XElement("Group", New XAttribute("Id", g.Id), New XAttribute("Title", g.Title),
                    g.Members.Select(Function(m) New XElement("M", m))))),
                New XElement("Lists", site.Lists.Select(Function(l) New XElement("List",
                    New XAttribute("Id", l.Id.ToString), New XAttribute("Title", l.Title), New XAttribute("Description", If(l.Description, "")),
                    New XAttribute("BaseTemplate", l.BaseTemplate), New XAttribute("Hidden", If(l.Hidden, "1", "0")), New XAttribute("UrlName", l.UrlName),
                    New XAttribute("NextItemId", l.NextItemId), New XAttribute("Created", l.Created.ToString("o", CultureInfo.InvariantCulture)),
                    New XElement("Fields", l.Fields.Select(Function(fd)
                                                               Dim xf = XElement.Parse(fd.ToSchemaXml)
                                                               xf.Add(New XAttribute("Sealed", If(fd.Sealed, "1", "0")), New XAttribute("FillInChoice", If(fd.FillInChoice, "1", "0")), New XAttribute("EditFormat", fd.EditFormat))
                                                               Return xf
                                                           End Function)),
                    New XElement("Items", l.Items.Select(Function(it) New XElement("Item", New XAttribute("ID", it.Id),
                        it.Values.Where(Function(kv) kv.Key <> "__updated").Select(Function(kv) ValueToXml(kv.Key, kv.Value)))))))))
            Dim strTmp As String = Path.Combine(site.Folder, "site.xml.tmp")
            x.Save(strTmp)
            Dim strFile As String = Path.Combine(site.Folder, "site.xml")
            ' replaced in one step: a program reading the site meanwhile never finds it missing
            If IO.File.Exists(strFile) Then IO.File.Replace(strTmp, strFile, Nothing) Else IO.File.Move(strTmp, strFile)
            site.IsNew = False
        End Sub

        ''' <summary>Sites of the store directly below strUrl (sub-sites).</summary>
        Public Shared Function SubSites(strUrl As String) As List(Of StoreSite)
            Dim r As New List(Of StoreSite)
            Dim strBase As String = NormalizeUrl(strUrl) & "/"
            If Not Directory.Exists(RootFolder) Then Return r
            For Each d In Directory.GetDirectories(RootFolder)
                Dim f As String = Path.Combine(d, "site.xml")
                If Not IO.File.Exists(f) Then Continue For
                Dim strU As String = CStr(XElement.Load(f).Attribute("Url"))
                If strU.StartsWith(strBase) AndAlso Not strU.Substring(strBase.Length).Contains("/") Then r.Add(Open(strU))
            Next
            Return r
        End Function

        Public Shared Function NewListUrlName(site As StoreSite, strTitle As String) As String
            Dim sb As New Text.StringBuilder
            For Each c As Char In strTitle
                If Char.IsLetterOrDigit(c) Then sb.Append(c)
            Next
            Dim strBase As String = If(sb.Length = 0, "List", sb.ToString)
            Dim s As String = strBase
            Dim i As Integer = 1
            While site.Lists.Any(Function(l) String.Equals(l.UrlName, s, StringComparison.OrdinalIgnoreCase))
                s = strBase & i : i += 1
            End While
            Return s
        End Function
    End Class

End Namespace
