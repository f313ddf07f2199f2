''' <summary>
''' Enums of the add-in that no part defined, with the values its senders use: the Manager and the
''' Client pipe "0" when the database was configured, "1" when the global settings were saved and
''' "3" when the form options (ribbon placement) changed.
''' </summary>
Public Module mEnums

    Public Enum enInterProcessMessages
        eReplaceCommandBar = 0
        eReloadSettings = 1
        eReplaceRibbon = 3
    End Enum

    ''' <summary>Outlook's major version numbers.</summary>
    Public Enum enOutlookVersion
        eOutlook2003 = 11
        eOutlook2007 = 12
        eOutlook2010 = 14
        eOutlook2013 = 15
    End Enum

    ''' <summary>How a reported item's cost is figured (cMySettings.CostBillableOrDuration).</summary>
    Public Enum eCostOrDuration
        None = 0
        BillableHours = 1
        Duration = 2
    End Enum

    ''' <summary>The periods of the batch report.</summary>
    Public Enum ePublishDuration
        SelectedItems = 0
        Today = 1
        Yesterday = 2
        ThisWeek = 3
        LastWeek = 4
        ThisMonth = 5
        LastMonth = 6
        ThisQuarter = 7
        LastQuarter = 8
        ThisYear = 9
        LastYear = 10
        CustomBatch = 11
    End Enum

End Module
