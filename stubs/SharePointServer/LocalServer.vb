' Stand-in for a SharePoint server's classic web services: /_vti_bin/Lists.asmx (GetList,
' GetListCollection, AddList, DeleteList, UpdateList, GetListItems, UpdateListItems, AddAttachment,
' GetAttachmentCollection, DeleteAttachment) and /_vti_bin/Authentication.asmx (Login, Mode), answered
' over HTTP on 127.0.0.1 from the same local store as the stand-in client object model
' (stubs/Microsoft.SharePoint.Client, Store.vb). The site is the request path before /_vti_bin.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml
Imports System.Xml.Linq
Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.LocalStore

Public Class LocalServer
    Implements IDisposable

    Private Const SOAP_NS As String = "http://schemas.microsoft.com/sharepoint/soap/"
    Private Const ENV_NS As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const COOKIE_NAME As String = "FedAuth"

    Private mListener As HttpListener
    Private mThread As Threading.Thread
    Private ReadOnly mSessions As New Concurrent.ConcurrentDictionary(Of String, String)

    Public ReadOnly Property Port As Integer
    Public ReadOnly Property BaseUrl As String
        Get
            Return "http://127.0.0.1:" & Port
        End Get
    End Property

    ''' <summary>Port 0 takes a free port of 127.0.0.1.</summary>
    Public Sub New(Optional intPort As Integer = 0)
        If intPort = 0 Then
            Dim t As New TcpListener(IPAddress.Loopback, 0)
            t.Start()
            intPort = CType(t.LocalEndpoint, IPEndPoint).Port
            t.Stop()
        End If
        Port = intPort
    End Sub

    Public Sub Start()
        mListener = New HttpListener
        mListener.Prefixes.Add(BaseUrl & "/")
        mListener.Start()
        mThread = New Threading.Thread(AddressOf Listen) With {.IsBackground = True, .Name = "SharePointServer"}
        mThread.Start()
    End Sub

    Public Sub [Stop]()
        If mListener IsNot Nothing Then
            Try
                mListener.Stop()
                mListener.Close()
            Catch
            End Try
            mListener = Nothing
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

    Private Sub Listen()
        Dim l = mListener
        While l IsNot Nothing AndAlso l.IsListening
            Dim c As HttpListenerContext
            Try
                c = l.GetContext()
            Catch
                Exit While
            End Try
            Threading.ThreadPool.QueueUserWorkItem(Sub() Handle(c))
        End While
    End Sub

    Private Sub Handle(c As HttpListenerContext)
        Dim intStatus As Integer = 200
        Dim strBody As String
        Try
            Dim strPath As String = c.Request.Url.AbsolutePath
            Dim intVti As Integer = strPath.IndexOf("/_vti_bin/", StringComparison.OrdinalIgnoreCase)
            If c.Request.HttpMethod <> "POST" OrElse intVti < 0 Then
                intStatus = 404
                strBody = "Not found"
                Reply(c, intStatus, "text/plain", strBody)
                Return
            End If
            Dim strSiteUrl As String = BaseUrl & strPath.Substring(0, intVti)
            Dim strService As String = strPath.Substring(intVti + 10).ToLowerInvariant
            Dim doc As XDocument
            Using r As New StreamReader(c.Request.InputStream, Text.Encoding.UTF8)
                doc = XDocument.Parse(r.ReadToEnd)
            End Using
            Dim xCall As XElement = doc.Root.Element(XName.Get("Body", ENV_NS)).Elements.First
            Dim strLogin As String = Nothing
            Dim ck = c.Request.Cookies(COOKIE_NAME)
            If ck IsNot Nothing Then mSessions.TryGetValue(ck.Value, strLogin)
            If strLogin Is Nothing Then strLogin = Environment.UserName
            Dim result As Object
            Select Case strService
                Case "authentication.asmx"
                    result = Authentication(c, strSiteUrl, xCall)
                Case "lists.asmx"
                    result = Lists(strSiteUrl, strLogin, xCall)
                Case Else
                    Throw New ServerException("The service " & strService & " is not offered here.", "System.NotSupportedException", -1)
            End Select
            Dim xResp As New XElement(XName.Get(xCall.Name.LocalName & "Response", SOAP_NS),
                                      New XElement(XName.Get(xCall.Name.LocalName & "Result", SOAP_NS), result))
            strBody = Envelope(xResp)
        Catch ex As Exception
            intStatus = 500
            Dim strCode As String = "0x81020014"
            Dim se = TryCast(ex, ServerException)
            If se IsNot Nothing Then strCode = "0x" & se.ServerErrorCode.ToString("x8")
            Dim xFault As New XElement(XName.Get("Fault", ENV_NS),
                New XElement("faultcode", "soap:Server"),
                New XElement("faultstring", "Exception of type 'Microsoft.SharePoint.SoapServer.SoapServerException' was thrown."),
                New XElement("detail",
                    New XElement(XName.Get("errorstring", SOAP_NS), ex.Message),
                    New XElement(XName.Get("errorcode", SOAP_NS), strCode)))
            strBody = Envelope(xFault)
        End Try
        Reply(c, intStatus, "text/xml; charset=utf-8", strBody)
    End Sub

    Private Shared Function Envelope(xContent As XElement) As String
        Dim x As New XElement(XName.Get("Envelope", ENV_NS),
                              New XAttribute(XNamespace.Xmlns + "soap", ENV_NS),
                              New XElement(XName.Get("Body", ENV_NS), xContent))
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & x.ToString(SaveOptions.DisableFormatting)
    End Function

    Private Shared Sub Reply(c As HttpListenerContext, intStatus As Integer, strType As String, strBody As String)
        Try
            Dim b = Text.Encoding.UTF8.GetBytes(strBody)
            c.Response.StatusCode = intStatus
            c.Response.ContentType = strType
            c.Response.ContentLength64 = b.Length
            c.Response.OutputStream.Write(b, 0, b.Length)
            c.Response.OutputStream.Close()
        Catch
        End Try
    End Sub

    Private Shared Function Arg(xCall As XElement, strName As String) As XElement
        Return xCall.Elements.FirstOrDefault(Function(e) String.Equals(e.Name.LocalName, strName, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function ArgText(xCall As XElement, strName As String) As String
        Dim x = Arg(xCall, strName)
        Return If(x Is Nothing, "", x.Value)
    End Function

    Private Shared Function ArgXml(xCall As XElement, strName As String) As XElement
        Dim x = Arg(xCall, strName)
        If x Is Nothing Then Return Nothing
        Return StripNs(x.Elements.FirstOrDefault)
    End Function

    ''' <summary>The CAML and batch elements come in the service namespace; the engine reads plain names.</summary>
    Private Shared Function StripNs(x As XElement) As XElement
        If x Is Nothing Then Return Nothing
        Return New XElement(x.Name.LocalName,
                            x.Attributes.Where(Function(a) Not a.IsNamespaceDeclaration).Select(Function(a) New XAttribute(a.Name.LocalName, a.Value)),
                            x.Nodes.Select(Function(n) If(TypeOf n Is XElement, CObj(StripNs(DirectCast(n, XElement))), CObj(n))))
    End Function

    ' ---- Authentication.asmx ----

    Private Function Authentication(c As HttpListenerContext, strSiteUrl As String, xCall As XElement) As Object
        Select Case xCall.Name.LocalName
            Case "Mode"
                Return "Forms"
            Case "Login"
                Dim strUser As String = ArgText(xCall, "username")
                Dim strPassword As String = ArgText(xCall, "password")
                Dim strError As String = "NoError"
                Using SiteStore.Lock(strSiteUrl)
                    Dim s = SiteStore.Open(strSiteUrl)
                    Dim u = s.FindUser(strUser)
                    If strUser = "" Then
                        strError = "PasswordNotMatch"
                    ElseIf u IsNot Nothing AndAlso u.Password <> "" AndAlso u.Password <> strPassword Then
                        strError = "PasswordNotMatch"
                    ElseIf u Is Nothing Then
                        s.EnsureUser(strUser)
                        SiteStore.Save(s)
                    End If
                End Using
                If strError = "NoError" Then
                    Dim strToken As String = Guid.NewGuid.ToString("N")
                    mSessions(strToken) = strUser
                    c.Response.Headers.Add("Set-Cookie", COOKIE_NAME & "=" & strToken & "; path=/")
                End If
                Return {New XElement(XName.Get("CookieName", SOAP_NS), COOKIE_NAME),
                        New XElement(XName.Get("ErrorCode", SOAP_NS), strError),
                        New XElement(XName.Get("TimeoutSeconds", SOAP_NS), 1800)}
            Case Else
                Throw New ServerException("Unknown method " & xCall.Name.LocalName & ".", "System.NotSupportedException", -1)
        End Select
    End Function

    ' ---- Lists.asmx ----

    Private Function Lists(strSiteUrl As String, strLogin As String, xCall As XElement) As Object
        Using SiteStore.Lock(strSiteUrl)
            Dim s = SiteStore.Open(strSiteUrl)
            Dim user = s.EnsureUser(strLogin)
            Dim strName As String = ArgText(xCall, "listName")
            Dim result As Object
            Select Case xCall.Name.LocalName
                Case "GetListCollection"
                    result = New XElement(XName.Get("Lists", SOAP_NS), s.Lists.Select(Function(l) ListElement(s, l, False)))
                Case "GetList"
                    result = ListElement(s, FindList(s, strName), True)
                Case "AddList"
                    If s.FindList(strName) IsNot Nothing Then Throw New ServerException("A list, survey, discussion board, or document library with the specified title already exists in this Web site.  Please choose another title.", "Microsoft.SharePoint.SPException", -2130575342)
                    Dim l As New StoreList With {.Title = strName, .Description = ArgText(xCall, "description"), .BaseTemplate = CInt(Val(ArgText(xCall, "templateID")))}
                    If l.BaseTemplate = 0 Then l.BaseTemplate = 100
                    l.UrlName = SiteStore.NewListUrlName(s, strName)
                    l.AddBuiltInFields()
                    s.Lists.Add(l)
                    result = ListElement(s, l, True)
                Case "DeleteList"
                    s.Lists.Remove(FindList(s, strName))
                    result = Nothing
                Case "UpdateList"
                    result = UpdateList(s, FindList(s, strName), xCall)
                Case "GetListItems"
                    result = GetListItems(s, FindList(s, strName), xCall, user)
                Case "UpdateListItems"
                    result = UpdateListItems(s, FindList(s, strName), ArgXml(xCall, "updates"), user)
                Case "AddAttachment"
                    Dim l = FindList(s, strName)
                    Dim intId As Integer = CInt(Val(ArgText(xCall, "listItemID")))
                    If l.FindItem(intId) Is Nothing Then Throw New ServerException("Item does not exist. It may have been deleted by another user.", "System.ArgumentException", -2147024809)
                    Dim strFile As String = Path.GetFileName(ArgText(xCall, "fileName").Replace("\", "/").Split("/"c).Last)
                    Dim p As String = Path.Combine(s.AttachmentFolder(l, intId), strFile)
                    If IO.File.Exists(p) Then Throw New ServerException("The specified name is already in use.", "Microsoft.SharePoint.SPException", -2130575257)
                    Directory.CreateDirectory(Path.GetDirectoryName(p))
                    IO.File.WriteAllBytes(p, Convert.FromBase64String(ArgText(xCall, "attachment")))
                    result = AttachmentUrl(s, l, intId, strFile)
                Case "GetAttachmentCollection"
                    Dim l = FindList(s, strName)
                    Dim intId As Integer = CInt(Val(ArgText(xCall, "listItemID")))
                    result = New XElement(XName.Get("Attachments", SOAP_NS), s.AttachmentNames(l, intId).Select(Function(n) New XElement(XName.Get("Attachment", SOAP_NS), AttachmentUrl(s, l, intId, n))))
                Case "DeleteAttachment"
                    Dim l = FindList(s, strName)
                    Dim intId As Integer = CInt(Val(ArgText(xCall, "listItemID")))
                    Dim strFile As String = Uri.UnescapeDataString(ArgText(xCall, "url")).Split("/"c).Last
                    Dim p As String = Path.Combine(s.AttachmentFolder(l, intId), strFile)
                    If Not IO.File.Exists(p) Then Throw New ServerException("File Not Found.", "System.IO.FileNotFoundException", -2147024894)
                    IO.File.Delete(p)
                    result = Nothing
                Case Else
                    Throw New ServerException("Method " & xCall.Name.LocalName & " is not offered by this server.", "System.NotSupportedException", -1)
            End Select
            SiteStore.Save(s)
            Return result
        End Using
    End Function

    Private Function AttachmentUrl(s As StoreSite, l As StoreList, intId As Integer, strFile As String) As String
        Return BaseUrl & l.RootFolderUrl(s) & "/Attachments/" & intId & "/" & Uri.EscapeDataString(strFile)
    End Function

    Private Shared Function FindList(s As StoreSite, strName As String) As StoreList
        Dim l = s.FindList(strName.Trim("{"c, "}"c))
        If l Is Nothing Then l = s.FindList(strName)
        If l Is Nothing Then Throw New ServerException("List does not exist." & vbLf & vbLf & "The page you selected contains a list that does not exist.  It may have been deleted by another user.", "System.ArgumentException", -2130575322)
        Return l
    End Function

    Private Shared Function ListElement(s As StoreSite, l As StoreList, blnFields As Boolean) As XElement
        Dim x As New XElement(XName.Get("List", SOAP_NS),
            New XAttribute("ID", l.Id.ToString("B").ToUpperInvariant), New XAttribute("Title", l.Title), New XAttribute("Description", l.Description),
            New XAttribute("DefaultViewUrl", l.RootFolderUrl(s) & "/AllItems.aspx"), New XAttribute("RootFolder", l.RootFolderUrl(s)),
            New XAttribute("ServerTemplate", l.BaseTemplate), New XAttribute("BaseType", l.BaseType), New XAttribute("Hidden", If(l.Hidden, "True", "False")),
            New XAttribute("ItemCount", l.Items.Count), New XAttribute("Created", l.Created.ToString("yyyyMMdd HH:mm:ss")))
        If blnFields Then
            x.Add(New XElement(XName.Get("Fields", SOAP_NS), l.Fields.Select(Function(f) ToSoapNs(XElement.Parse(f.ToSchemaXml)))))
        End If
        Return x
    End Function

    Private Shared Function ToSoapNs(x As XElement) As XElement
        Return New XElement(XName.Get(x.Name.LocalName, SOAP_NS), x.Attributes, x.Nodes.Select(Function(n) If(TypeOf n Is XElement, CObj(ToSoapNs(DirectCast(n, XElement))), CObj(n))))
    End Function

    Private Shared Function UpdateList(s As StoreSite, l As StoreList, xCall As XElement) As Object
        Dim xNew = ArgXml(xCall, "newFields")
        If xNew IsNot Nothing Then
            For Each xField In xNew.Descendants("Field")
                Dim f As New StoreField
                f.ApplySchemaXml(xField.ToString, True)
                Dim strBase As String = f.InternalName
                Dim i As Integer = 0
                While l.FindField(f.InternalName) IsNot Nothing AndAlso String.Equals(l.FindField(f.InternalName).InternalName, f.InternalName, StringComparison.OrdinalIgnoreCase)
                    i += 1 : f.InternalName = strBase & i
                End While
                l.Fields.Add(f)
            Next
        End If
        Dim xUpd = ArgXml(xCall, "updateFields")
        If xUpd IsNot Nothing Then
            For Each xField In xUpd.Descendants("Field")
                Dim f = l.FindField(CStr(xField.Attribute("Name")))
                If f IsNot Nothing Then f.ApplySchemaXml(xField.ToString, False)
            Next
        End If
        Dim xDel = ArgXml(xCall, "deleteFields")
        If xDel IsNot Nothing Then
            For Each xField In xDel.Descendants("Field")
                Dim f = l.FindField(CStr(xField.Attribute("Name")))
                If f IsNot Nothing Then l.Fields.Remove(f)
            Next
        End If
        Dim xProps = ArgXml(xCall, "listProperties")
        If xProps IsNot Nothing Then
            If xProps.Attribute("Title") IsNot Nothing Then l.Title = CStr(xProps.Attribute("Title"))
            If xProps.Attribute("Description") IsNot Nothing Then l.Description = CStr(xProps.Attribute("Description"))
            If xProps.Attribute("Hidden") IsNot Nothing Then l.Hidden = StoreTypes.IsTrue(CStr(xProps.Attribute("Hidden")))
        End If
        Return ListElement(s, l, True)
    End Function

    Private Const RS_NS As String = "urn:schemas-microsoft-com:rowset"
    Private Const Z_NS As String = "#RowsetSchema"

    Private Shared Function Row(s As StoreSite, l As StoreList, it As StoreItem, viewFields As List(Of String)) As XElement
        Dim x As New XElement(XName.Get("row", Z_NS))
        Dim d = s.ReadValues(l, it)
        For Each kv In d
            If kv.Value Is Nothing Then Continue For
            If viewFields IsNot Nothing AndAlso viewFields.Count > 0 AndAlso Not viewFields.Contains(kv.Key, StringComparer.OrdinalIgnoreCase) AndAlso
               Not {"ID", "FileRef", "Modified", "Created", "Attachments", "Title"}.Contains(kv.Key, StringComparer.OrdinalIgnoreCase) Then Continue For
            Dim strText As String = StoreTypes.ToWireText(kv.Value)
            If TypeOf kv.Value Is Boolean AndAlso kv.Key.Equals("Attachments", StringComparison.OrdinalIgnoreCase) Then strText = If(CBool(kv.Value), "1", "0")
            If kv.Key.Equals("FileRef", StringComparison.OrdinalIgnoreCase) Then strText = it.Id & ";#" & strText.TrimStart("/"c)
            x.Add(New XAttribute("ows_" & kv.Key, strText))
        Next
        Return x
    End Function

    Private Function GetListItems(s As StoreSite, l As StoreList, xCall As XElement, user As StoreUser) As XElement
        Dim xQuery = ArgXml(xCall, "query")
        Dim xView = ArgXml(xCall, "viewFields")
        Dim strView As String = "<View>" & If(xQuery Is Nothing, "", xQuery.ToString) & If(xView Is Nothing, "", xView.ToString) & "</View>"
        Dim intLimit As Integer = CInt(Val(ArgText(xCall, "rowLimit")))
        CamlEngine.CamlContextUser = user.LoginName
        Dim r = CamlEngine.Run(s, l, strView, intLimit)
        Return New XElement("listitems",
            New XAttribute(XNamespace.Xmlns + "s", "uuid:BDC6E3F0-6DA3-11d1-A2A3-00AA00C14882"),
            New XAttribute(XNamespace.Xmlns + "dt", "uuid:C2F41010-65B3-11d1-A29F-00AA00C14882"),
            New XAttribute(XNamespace.Xmlns + "rs", RS_NS),
            New XAttribute(XNamespace.Xmlns + "z", Z_NS),
            New XElement(XName.Get("data", RS_NS), New XAttribute("ItemCount", r.Items.Count),
                r.Items.Select(Function(it) Row(s, l, it, r.ViewFields))))
    End Function

    ''' <summary>A batch of New/Update/Delete methods; each gets its own Result, errors do not stop the rest unless OnError="Return".</summary>
    Private Function UpdateListItems(s As StoreSite, l As StoreList, xBatch As XElement, user As StoreUser) As XElement
        Dim xResults As New XElement(XName.Get("Results", SOAP_NS))
        If xBatch Is Nothing Then Return xResults
        Dim blnStop As Boolean = String.Equals(CStr(xBatch.Attribute("OnError")), "Return", StringComparison.OrdinalIgnoreCase)
        For Each xMethod In xBatch.Elements("Method")
            Dim strCmd As String = CStr(xMethod.Attribute("Cmd"))
            Dim strMethodId As String = CStr(xMethod.Attribute("ID"))
            Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each xf In xMethod.Elements("Field")
                values(CStr(xf.Attribute("Name"))) = xf.Value
            Next
            Dim strCode As String = "0x00000000"
            Dim strError As String = ""
            Dim it As StoreItem = Nothing
            Try
                Dim intId As Integer = 0
                If values.ContainsKey("ID") Then Integer.TryParse(CStr(values("ID")), intId)
                values.Remove("ID")
                Select Case If(strCmd, "").ToUpperInvariant
                    Case "NEW"
                        it = s.AddItem(l, values, user)
                    Case "UPDATE"
                        it = l.FindItem(intId)
                        If it Is Nothing Then Throw New ServerException("Item does not exist. It may have been deleted by another user.", "System.ArgumentException", -2130575338)
                        s.SetValues(l, it, values, user)
                    Case "DELETE"
                        it = l.FindItem(intId)
                        If it Is Nothing Then Throw New ServerException("Item does not exist. It may have been deleted by another user.", "System.ArgumentException", -2130575338)
                        l.Items.Remove(it)
                        Dim d = s.AttachmentFolder(l, intId)
                        If Directory.Exists(d) Then Directory.Delete(d, True)
                    Case Else
                        Throw New ServerException("Invalid command.", "System.ArgumentException", -2130575305)
                End Select
            Catch ex As ServerException
                strCode = "0x" & ex.ServerErrorCode.ToString("x8")
                strError = ex.Message
                it = Nothing
            End Try
            Dim xr As New XElement(XName.Get("Result", SOAP_NS), New XAttribute("ID", strMethodId & "," & strCmd),
                                   New XElement(XName.Get("ErrorCode", SOAP_NS), strCode))
            If strError <> "" Then xr.Add(New XElement(XName.Get("ErrorText", SOAP_NS), strError))
            If it IsNot Nothing AndAlso Not String.Equals(strCmd, "Delete", StringComparison.OrdinalIgnoreCase) Then
                xr.Add(New XElement(XName.Get("ID", SOAP_NS)), Row(s, l, it, Nothing))
            End If
            xResults.Add(xr)
            If strError <> "" AndAlso blnStop Then Exit For
        Next
        Return xResults
    End Function

End Class
