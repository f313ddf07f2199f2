''' <summary>
''' Enums the modules read settings values through. Paper sizes follow the item order of the
''' settings dialog's paper-size list (frmSettings): Letter is 0 and Tabloid 9. orientationEnum
''' names the same paper-size values for the GemBox paper mapping, plus A0 and A1 beyond the list.
''' </summary>
Public Module mEnums

    Public Enum ePaperSize
        Letter = 0
        Legal = 1
        A2 = 2
        A3 = 3
        A4 = 4
        A5 = 5
        A6 = 6
        B4 = 7
        B5 = 8
        Tabloid = 9
    End Enum

    Public Enum orientationEnum
        Letter = 0
        Legal = 1
        A2 = 2
        A3 = 3
        A4 = 4
        A5 = 5
        A6 = 6
        B4 = 7
        B5 = 8
        Tabloid = 9
        A0 = 11
        A1 = 12
    End Enum

    Public Enum ePaperOrientation
        Portrait = 0
        Landscape = 1
    End Enum

    ''' <summary>Values of cSettings.intThumbnailChoice (see GetThumbnailDpi).</summary>
    Public Enum ThumbnailQuality
        Small_64 = 0
        Large_128 = 1
        XLarge_248 = 2
    End Enum

End Module
