''' <summary>
''' Unsigned flag values choosing a small or large shell icon.
''' </summary>
Public Enum ShellIconSize As UInteger
    SmallIcon = &H101
    LargeIcon = &H100
End Enum
