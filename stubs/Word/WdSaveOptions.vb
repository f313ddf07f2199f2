' Stand-in for Word's WdSaveOptions (what Quit and Document.Close do with unsaved changes), added
' for 062 GmailToPdf; the values are Word's own.
Public Enum WdSaveOptions
    wdDoNotSaveChanges = 0
    wdPromptToSaveChanges = -2
    wdSaveChanges = -1
End Enum
