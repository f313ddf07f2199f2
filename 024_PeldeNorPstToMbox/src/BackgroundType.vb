''' <summary>
''' Two background styles: CURVED is 0 and FLAT, numbered implicitly, is 1.
''' </summary>
Public Enum BackgroundType
        CURVED = 0
        FLAT
End Enum
