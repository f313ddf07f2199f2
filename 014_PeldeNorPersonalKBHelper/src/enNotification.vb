''' <summary>
''' Values start at 1, so 0 matches no member.
''' </summary>
Public Enum enNotification
    NotifyAllTechniciansOnNewKBPublication = 1
    TemplateFile = 2
    TemplateInline = 3
End Enum
