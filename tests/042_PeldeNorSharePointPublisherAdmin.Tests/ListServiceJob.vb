Imports System.Xml

''' <summary>
''' The Lists web service proxy of 009 (ListService.Lists) against the local SharePoint server on
''' 127.0.0.1, over a list the client object model filled.
''' </summary>
Public Class ListServiceJob

    <Fact>
    Public Sub ProxyQueriesAndAddsItemsOnTheLocalServer()
        Using site As New TestSite
            Using srv As New SharePointServer.LocalServer()
                srv.Start()
                Dim strSite As String = srv.BaseUrl & "/sites/proxy"
                Dim con As New cSharePointConnection With {.ServerPath = strSite, .ListName = "Tickets"}
                Assert.True(con.AddList("Tickets of the team"))
                Dim colFields As New Collection
                colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Priority", Microsoft.SharePoint.Client.FieldType.Number))
                Assert.True(con.AddNewFields(colFields))
                Dim blnAuth As Boolean
                For i As Integer = 1 To 3
                    Dim dic As New Dictionary(Of String, cNameValuePair)
                    dic("Title") = New cNameValuePair With {.FieldName = "Title", .FieldValue = "Ticket " & i}
                    dic("Priority") = New cNameValuePair With {.FieldName = "Priority", .FieldValue = i}
                    Assert.Equal(i, con.AddNewListItem(dic, blnAuth))
                Next

                Dim svc As New ListService.Lists With {.Url = strSite & "/_vti_bin/lists.asmx"}
                Dim doc As New XmlDocument
                Dim q As XmlElement = doc.CreateElement("Query")
                q.InnerXml = "<Where><Geq><FieldRef Name='Priority'/><Value Type='Number'>2</Value></Geq></Where><OrderBy><FieldRef Name='Priority' Ascending='FALSE'/></OrderBy>"
                Dim res As XmlNode = svc.GetListItems("Tickets", "", q, Nothing, "10", Nothing, "")
                Dim ns As New XmlNamespaceManager(res.OwnerDocument.NameTable)
                ns.AddNamespace("z", "#RowsetSchema")
                Dim rows = res.SelectNodes("//z:row", ns).Cast(Of XmlElement).Select(Function(r) r.GetAttribute("ows_Title")).ToList
                Assert.Equal(New String() {"Ticket 3", "Ticket 2"}, rows)

                Dim batch As XmlElement = doc.CreateElement("Batch")
                batch.InnerXml = "<Method ID='1' Cmd='New'><Field Name='Title'>From the web service</Field><Field Name='Priority'>7</Field></Method>"
                Dim upd As XmlNode = svc.UpdateListItems("Tickets", batch)
                Assert.Contains("0x00000000", upd.InnerXml)

                Dim items = con.GetListItems(New List(Of String) From {"Title"}, "<Where><Gt><FieldRef Name='Priority'/><Value Type='Number'>5</Value></Gt></Where>", blnAuth)
                Assert.Equal("From the web service", Assert.Single(items)("Title"))
            End Using
        End Using
    End Sub

End Class
