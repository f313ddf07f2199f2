''' <summary>
''' Both values include SHGFI_ICON (&amp;H100), and SmallIcon adds SHGFI_SMALLICON (&amp;H1).
''' </summary>
Public Enum ShellIconSize As UInteger
    ''' <summary>
    ''' Win32: SHGFI_SMALLICON
    ''' Get small icon
    ''' </summary>
    SmallIcon = &H101

    ''' <summary>
    ''' Win32: SHGFI_LARGEICON
    ''' Get large icon
    ''' </summary>
    LargeIcon = &H100
End Enum
