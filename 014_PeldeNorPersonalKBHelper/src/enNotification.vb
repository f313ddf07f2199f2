''' <summary>
''' Values start at 1, so 0 matches no member.
''' </summary>
Public Enum enNotification
    ' The texts come from the suite's resource (005's ExtractResourceTextContent), which takes
    ' the suite's numbering: the values here are those of 005's enNotification.
    NotifyAllTechniciansOnNewKBPublication = 16
    TemplateFile = 23
    TemplateInline = 24
    ' The reply-templates dialog (052) resets its two templates by these names.
    DefaultReplyTemplate = TemplateFile
    DefaultNewEmailTemplate = TemplateInline
End Enum
