''' <summary>
''' Outlook's own field names, which a custom field of a KB may not take (as the PelviVan helper
''' keeps them): filled at start-up, read by the custom-fields dialog.
''' </summary>
Public Module mAddinOutlookCode
    Public OutlookPredefinedFieldsDic As New Dictionary(Of String, String)
    Public Const Outlook_Predefined_Fields As String = "Attachment,BCC,Body,Categories,CC,Company,Contacts,Conversation,Created,Due Date,Flag Status,Follow Up Flag,From,Importance,In Folder,Message Class,Modified,Received,Sensitivity,Sent,Size,Start Date,Subject,To"

    Public Sub PopulatedOutlookPredefinedFieldsDictionary()
        On Error GoTo L0
        For Each vField As String In Split(Outlook_Predefined_Fields, ",")
            If Trim(vField) <> "" AndAlso Not OutlookPredefinedFieldsDic.ContainsKey(LCase(Trim(vField))) Then
                OutlookPredefinedFieldsDic.Add(LCase(Trim(vField)), Trim(vField))
            End If
        Next
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "OutlookCode.PopulatedOutlookPredefinedFieldsDictionary", "")
    End Sub
End Module

''' <summary>
''' The add-in's own Outlook look-ups: the KB draft folder under Drafts, a KB post opened for editing.
''' </summary>
Public Module mAddinDraftFolder

    Public Const KB_DRAFT_FOLDER As String = "Personal KB SP"

    ''' <summary>The "Personal KB SP" folder under Drafts, made there when absent; Nothing without Outlook.</summary>
    Public Function GetTITDraftFolder() As Outlook.MAPIFolder
10:     On Error GoTo L0
20:     Dim oufDrafts As Outlook.MAPIFolder = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
30:     If oufDrafts Is Nothing Then Return Nothing
40:     For Each oufFolder As Outlook.MAPIFolder In oufDrafts.Folders
50:         If oufFolder.Name = KB_DRAFT_FOLDER Then Return oufFolder
60:     Next
70:     Return oufDrafts.Folders.Add(KB_DRAFT_FOLDER, Outlook.OlDefaultFolders.olFolderDrafts)
L0:
80:     subGlobalErrorHandler(Err, Erl, "OutlookCode.GetTITDraftFolder", "")
        Return Nothing
    End Function

    ''' <summary>Shows the inspector of a KB post and brings it to the front, for editing.</summary>
    Public Sub EditPostItem(ByVal objInspector As Object)
        On Error Resume Next
        If objInspector Is Nothing Then Exit Sub
        objInspector.Display()
        objInspector.Activate()
        Err.Clear()
    End Sub

End Module

''' <summary>
''' The add-in's views of its KB draft folder (by ID, by category and type, by author, by status).
''' </summary>
Public Module mViews

    Public objViewList As cSingleList

    Public Sub PopulateTPOViews()
10:     On Error GoTo L0
20:     objViewList = New cSingleList
30:     objViewList.ListName = "Views"
40:     For Each strView As String In {"KB Articles ID", "Categories and Types", "Authors", "KB Articles Status"}
50:         objViewList.dicList(strView) = New PeldeNor.PersonalKBHelper.cPair With {.Value = strView}
60:     Next
        Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "Views.PopulateTPOViews", "")
    End Sub

End Module
