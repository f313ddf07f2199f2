' Stand-in for FarPoint Spread (FarPoint.Win.Spread, FarPoint.Excel): enumerations the forms set.
Namespace FarPoint.Win.Spread
    Public Enum ScrollBarPolicy
        AsNeeded = 0
        Always = 1
        Never = 2
    End Enum
    Public Enum CellHorizontalAlignment
        General = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum
    Public Enum CellVerticalAlignment
        General = 0
        Top = 1
        Center = 2
        Bottom = 3
    End Enum
    Public Enum NoteStyle
        Hidden = 0
        PopupNote = 1
        StickyNote = 2
        ControlNote = 3
    End Enum
    Public Enum OperationMode
        Normal = 0
        [ReadOnly] = 1
        RowMode = 2
        SingleSelect = 3
        MultiSelect = 4
        ExtendedSelect = 5
    End Enum
    Public Enum ButtonDrawModes
        Always = 0
        CurrentCell = 1
        CurrentColumn = 2
        CurrentRow = 4
    End Enum
    Public Enum PdfWriteMode
        [New] = 0
        Append = 1
    End Enum
    Public Enum PdfWriteTo
        File = 0
        Stream = 1
    End Enum
    Public Enum TextFileFlags
        None = 0
        ForceCellDelimiter = 1
        IncludeHeaders = 2
    End Enum
End Namespace

Namespace FarPoint.Win.Spread.Model
    Public Enum ReferenceStyle
        A1 = 0
        R1C1 = 1
    End Enum
    Public Enum IncludeHeaders
        None = 0
        ColumnHeadersCustomOnly = 1
        BothCustomOnly = 2
    End Enum
End Namespace

Namespace FarPoint.Excel
    <Flags>
    Public Enum ExcelSaveFlags
        NoFlagsSet = 0
        SaveCustomColumnHeaders = 1
        SaveCustomRowHeaders = 2
        SaveBothCustomRowAndColumnHeaders = 3
        DataOnly = 4
        SaveAsViewed = 8
        SaveAsFiltered = 16
        UseOOXMLFormat = 32
        DisplayTextCellValues = 64
        IncludeHiddenCellValues = 128
    End Enum
End Namespace

Namespace FarPoint.Win.Spread.CellType
    Public Enum UnknownTextStyle
        UseUnknownText = 0
        EmptyCell = 1
    End Enum
    Public Enum DateTimeFormat
        ShortDate = 0
        LongDate = 1
        TimeOnly = 2
        ShortDateWithTime = 3
        UserDefined = 4
    End Enum
    Public Enum ColorPickerStyle
        StandardStyle = 0
        PaletteDropDown = 1
    End Enum
End Namespace
