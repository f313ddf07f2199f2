Imports PeldeNor.OLAP.Helper

''' <summary>
''' Outlook user-property type codes as the field list stores them (the same codes
''' mDBCodes.GetDataType names).
''' </summary>
Public Enum ColumnTypeEnum
    OutlookInternal = 0
    Text = 1
    Number = 3
    [Date] = 5
    YesNo = 6
    Duration = 7
    Keywords = 11
    Percent = 12
    Currency = 14
    Formula = 18
    Combination = 19
    [Integer] = 20
End Enum

Public Module modGlobal

    ''' <summary>
    ''' The export writes each field as a column without dots (mDBCodes.GetSQLFriendlyField), so
    ''' the viewer reads it by the same name: "Sender.Name" becomes "SenderName".
    ''' </summary>
    Public Function FilterDotFromFieldName(ByVal strFieldName As String) As String
        FilterDotFromFieldName = mDBCodes.GetSQLFriendlyField(strFieldName)
    End Function

End Module
