''' <summary>
''' The default texts the template dialogs reset to, by the names they use: the suite's resource
''' numbering (005's enNotification), read through ExtractResourceTextContent.
''' </summary>
Public Enum enNotification
    enNewKB = 16         ' new KB published (NotifyAllTechniciansOnNewKBPublication)
    ASSIGN_FOR = 23      ' reply with the KB as an attachment (TemplateFile)
    ASSIGN_KB = 24       ' reply with the KB inline (TemplateInline)
    STATUS_CHANGE = 25   ' reply with the KB's address (TemplateUrl)
End Enum
