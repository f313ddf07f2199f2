' Stand-in for Add-in Express (AddinExpress.MSO): the enumerations the add-ins set on their
' ribbon, backstage and command-bar controls. Values are kept so that CType(n, ...) in designer
' code round-trips.
Namespace AddinExpress.MSO

    <Flags()>
    Public Enum ADXRibbons
        msrNone = 0
        msrOutlookMailRead = &H10
        msrOutlookMailCompose = &H20
        msrOutlookContact = &H80
        msrOutlookAppointment = &H200
        msrOutlookTask = &H1000
        msrOutlookExplorer = &H1000000
        rbrOutlookMailRead = msrOutlookMailRead
        rbrOutlookMailCompose = msrOutlookMailCompose
        rbrOutlookContact = msrOutlookContact
        rbrOutlookAppointment = msrOutlookAppointment
        rbrOutlookTask = msrOutlookTask
        rbrOutlookExplorer = msrOutlookExplorer
    End Enum

    Public Enum ADXRibbonXControlSize
        Regular = 0
        Large = 1
        RibbonXControlSizeRegular = 0
        RibbonXControlSizeLarge = 1
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
        adxRibbonXControlSizeRegular = 0
        adxRibbonXControlSizeLarge = 1
    End Enum

    Public Enum ADXRibbonXBoxStyle
        Horizontal = 0
        Vertical = 1
        adxHorizontal = 0
        adxVertical = 1
    End Enum

    Public Enum ADXOfficeHostApp
        ohaExcel = 1
        ohaWord = 2
        ohaOutlook = 4
        ohaPowerPoint = 8
        ohaAccess = 16
    End Enum

    Public Enum ADXMsoButtonStyle
        adxMsoButtonAutomatic = 0
        adxMsoButtonIcon = 1
        adxMsoButtonCaption = 2
        adxMsoButtonIconAndCaption = 3
    End Enum

    Public Enum ADXBackstageGroupButtonStyle
        Normal = 0
        Borderless = 1
        Large = 2
        ButtonStyleNormal = 0
        ButtonStyleBorderless = 1
        ButtonStyleLarge = 2
        adxBackstageGroupButtonNormal = 0
        adxBackstageGroupButtonBorderless = 1
        adxBackstageGroupButtonSizeBig = 2
    End Enum

    Public Enum ADXRibbonControlPropertyType
        Caption = 0
        Enabled = 1
        Visible = 2
        Pressed = 3
        rcpCaption = 0
        rcpEnabled = 1
        rcpVisible = 2
        rcpPressed = 3
    End Enum

    <Flags()>
    Public Enum ADXOlExplorerItemTypes
        olMailItem = 1
        olAppointmentItem = 2
        olContactItem = 4
        olTaskItem = 8
        olJournalItem = 16
        olNoteItem = 32
        olPostItem = 64
        olDistributionListItem = 128
    End Enum

End Namespace
