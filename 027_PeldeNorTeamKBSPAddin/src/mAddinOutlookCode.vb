''' <summary>
''' The add-in's KB draft folder: "Team KB" under Drafts, the folder its library (022) keeps the KB
''' drafts in through Redemption, here through the Outlook namespace.
''' </summary>
Public Module mAddinOutlookCode

    Public Const KB_DRAFT_FOLDER As String = "Team KB"

    ''' <summary>The "Team KB" folder under Drafts, made there when absent; Nothing without Outlook.</summary>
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

End Module
