''' <summary>
''' Two small enumerations: shell icon size flags and notification or template modes.
''' </summary>
Public Enum ShellIconSize As UInteger
   SmallIcon = 257
   LargeIcon = 256
End Enum

Public Enum enNotification
   NotifyAllTechniciansOnNewKBPublication = 1
   TemplateFile = 2
   TemplateInline = 3
   TemplateUrl = 4
End Enum
