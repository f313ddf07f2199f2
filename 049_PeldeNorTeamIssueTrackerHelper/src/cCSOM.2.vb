Imports Microsoft.SharePoint.Client

Partial Public Class cCSOM

    ''' <summary>
    ''' The subsites of the site at strSiteURL (with the site itself when blnAddParentSite) and
    ''' their lists of intListType (0 all), through LoadSubSitesToDictionary and LoadListsToDictionary.
    ''' </summary>
    Public Function GetWebSite(ByVal strSiteURL As String, ByRef dicSubSites As Dictionary(Of String, cField), ByRef dicLists As Dictionary(Of String, cField), ByVal blnAddParentSite As Boolean, ByVal intListType As Integer) As Boolean
        On Error GoTo ErrHandler
        If dicSubSites Is Nothing Then dicSubSites = New Dictionary(Of String, cField)
        If dicLists Is Nothing Then dicLists = New Dictionary(Of String, cField)
        Url = fncClearEndSlash(strSiteURL)
        web = context.Web
        context.Load(web, Function(w) w.Title, Function(w) w.Webs, Function(w) w.Lists)
        context.ExecuteQuery()
        If blnAddParentSite AndAlso Not dicSubSites.ContainsKey(Url) Then dicSubSites.Add(Url, New cField With {.sName = web.Title, .sURL = Url})
        LoadSubSitesToDictionary(web.Webs, dicSubSites)
        LoadListsToDictionary(web.Lists, dicLists, intListType)
        Return True
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetWebSite", strSiteURL)
        Return False
    End Function

End Class
