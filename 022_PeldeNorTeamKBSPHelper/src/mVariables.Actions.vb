' Shares license-session, dialog and default-folder-mode state across the program through
' module-level fields.
Partial Module mVariables

   Public ValidSession As LocalLicense = New LocalLicense
   Public fProgressDialog As frmProgressDialog = New frmProgressDialog
   Public fChooseList As fChooseSharePointList
   Public fCommonList As fChooseCommonLists
   Public fCommonMappingDialog As fCommonMappings
   Public DefaultFolderMode As enDefaultFolderMode
End Module
