''' <summary>
''' How options of the settings are stored (found nowhere in the repo): yes/no as 0 for no, any
''' other value for yes (a checked box is stored as CInt(True), -1); the cost basis as 0/1.
''' </summary>
Public Class clsDBMySettings_Fields
    Public Enum enBooleanDBConst
        cFALSE = 0
        cTRUE = -1
    End Enum
    ''' <summary>tpoCostDurationOrBillable: cost from the billable hours (0) or from the duration (1).</summary>
    Public Enum enCostBillableOrDuration
        cBillableHours = 0
        cDuration = 1
    End Enum
End Class
