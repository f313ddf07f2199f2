''' <summary>
''' Both values share bit &amp;H100. SmallIcon differs from LargeIcon only by the low bit &amp;H1.
''' </summary>
Public Enum ShellIconSize As UInteger
    SmallIcon = &H101
    LargeIcon = &H100
End Enum
