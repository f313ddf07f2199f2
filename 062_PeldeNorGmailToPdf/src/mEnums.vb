''' <summary>
''' Enums the modules read settings values through, as the PDF Organizer (096) has them. Paper
''' sizes follow the item order of the paper-size lists (fSettings, fSaveAsPdfImap): Letter is 0
''' and Tabloid 9.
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
