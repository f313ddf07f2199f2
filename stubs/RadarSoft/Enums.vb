' Stand-in for RadarSoft.Common (RadarSoft OLAP grid): the enumerations the OLAP viewers use.
Namespace RadarSoft.Common

    ''' <summary>Aggregate function of a measure.</summary>
    Public Enum TFunction
        Sum = 0
        Count = 1
        Average = 2
        Min = 3
        Max = 4
        Median = 5
        DistinctCount = 6
        Minimum = Min
        Avg = Average
        Maximum = Max
        flSum = Sum
        flCount = Count
    End Enum

    ''' <summary>Axis of the pivot layout.</summary>
    Public Enum TLayoutArea
        laRow = 0
        laColumn = 1
        Row = laRow
        laRows = laRow
        Column = laColumn
        laColumns = laColumn
        LayoutAreaRows = laRow
        LayoutAreaColumns = laColumn
        gaRows = laRow
        gaColumns = laColumn
    End Enum

    ''' <summary>Where the measures stand among the column headers.</summary>
    Public Enum TMeasurePosition
        mpFirst = 0
        mpLast = 1
    End Enum

    ''' <summary>hsNone: not on an axis; hsActive: on the row or column axis.</summary>
    Public Enum THierarchyState
        hsNone = 0
        hsNotInitialized = hsNone
        hsInitialized = 1
        hsActive = 2
        hsAdditional = 3
        HierarchyStateUnused = hsNone
        HierarchyStateHidden = hsNone
        gsNone = hsNone
        gsUndefined = hsNotInitialized
    End Enum

    ''' <summary>Date breakdowns of a business-intelligence hierarchy.</summary>
    Public Enum TBIMembersType
        byYear = 0
        byQuarter
        byMonth
        byWeekDay
        byMonthDay
        byYearDay
        byWeek
        byMonthNum
        byHour
        ltTimeYear = byYear
        ltTimeQuarter = byQuarter
        ltTimeMonthLong = byMonth
        ltTimeDayOfWeekLong = byWeekDay
        ltTimeDayOfMonth = byMonthDay
        ltTimeDayOfYear = byYearDay
        ltTimeWeekOfYear = byWeek
        ltTimeMonthNumber = byMonthNum
        ltTimeHour = byHour
    End Enum

End Namespace
