Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports PKS = PeldeNor.PersonalKBSPHelper

''' <summary>The rules the client's jobs rest on: how a configured KB list is stored and found.</summary>
Public Class Rules

    <Fact>
    Public Sub ConfiguredListKeepsItsKindAndMappingsThroughTheStoredLine()
        Dim objLists As New PKS.cConfiguredLists
        Dim objList As New PKS.cConfiguredList With {.ListSiteURL = "http://127.0.0.1/sites/kb", .ListName = "Personal KB", .ListGUID = "{1}", .PrefixCode = "KB", .ListType = "100", .Mappings = New TIT.cMappings}
        objList.Mappings.dicList.Add("Subject", New TIT.cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
        objLists.DicList.Add(PKS.mCommonCodes.GetKeyFromConfiguredListObject(objList), objList)

        Dim objRead As New PKS.cConfiguredLists
        objRead.FromString(objLists.ToStringValues)
        Dim objBack As PKS.cConfiguredList = objRead.DicList("http://127.0.0.1/sites/kb-personal kb")
        Assert.Equal("100", objBack.ListType)
        Assert.Equal("Title", objBack.Mappings.dicList("Subject").SharePointField)
        Assert.Same(objBack, objRead.GetConfiguredListForPrefixCode("KB"))
    End Sub

End Class
