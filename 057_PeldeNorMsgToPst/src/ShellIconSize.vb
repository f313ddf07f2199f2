''' <summary>
''' Unsigned-integer enumeration holding two fixed values, one for small and one for large shell
''' icons.
''' </summary>
Public Enum ShellIconSize As UInteger
    SmallIcon = 257
    LargeIcon = 256
End Enum
