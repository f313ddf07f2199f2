' Holds column headers keyed by string and can rebuild that dictionary so its entries are added
' back in ascending key order.
Imports PeldeNor.PelviVanHelper

Public Class cColumnHeaders
    Public dicList As Dictionary(Of String, ColumnHeader)
    Sub New()
        dicList = New Dictionary(Of String, ColumnHeader)
    End Sub

    Public Sub SortDictionary()
        On Error GoTo errorhandler
        Dim strKeyList As List(Of String) = dicList.Keys.ToList

        Dim dicNew As Dictionary(Of String, ColumnHeader) = New Dictionary(Of String, ColumnHeader)
        Dim newHeader As ColumnHeader = Nothing
        ' Sorting uses the default string comparison, and the new dictionary is filled in that
        ' order.
        strKeyList.Sort()
        Dim strItem As String = ""
        For Each strItem In strKeyList
            If dicList.ContainsKey(strItem) Then
                newHeader = dicList(strItem)
                dicNew.Add(strItem, newHeader)
            End If
        Next
        ' Clearing the old instance before the swap leaves any other reference to it empty.
        dicList.Clear()
        dicList = dicNew

        Exit Sub
errorhandler:
        Call subGlobalErrorHandler(Err, Erl(), System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
    End Sub


End Class
