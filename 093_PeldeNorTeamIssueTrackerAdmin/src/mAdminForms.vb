''' <summary>The admin's dialogs kept across the mapping loop of Main.</summary>
Public Module mAdminForms
    Public fCommonList As fChooseCommonLists
    Public fCommonMappingDialog As fCommonMappings
End Module
