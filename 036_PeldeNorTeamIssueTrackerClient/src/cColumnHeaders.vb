Imports PeldeNor.TeamIssueTrackerHelper

Public Class cColumnHeaders
    Public dicList As Dictionary(Of String, ColumnHeader)
    Public Sub New()
        Me.dicList = New Dictionary(Of String, ColumnHeader)
    End Sub
    ''' <summary>
    ''' Rebuilds dicList in sorted key order and assigns the new instance. Clear empties the old
    ''' one, so any caller still holding it sees no entries.
    ''' </summary>
    Public Sub SortDictionary()
10:     On Error GoTo Err_
20:     Dim lst As List(Of String) = Me.dicList.Keys.ToList
30:     Dim dicNew As New Dictionary(Of String, ColumnHeader)
40:     Dim objItem As ColumnHeader = Nothing
50:     lst.Sort()
60:     Dim strKey As String = ""
70:     For Each strKey In lst
80:         If Me.dicList.ContainsKey(strKey) Then
90:             objItem = Me.dicList.Item(strKey)
100:            dicNew.Add(strKey, objItem)
110:        End If
120:    Next
130:    Me.dicList.Clear()
140:    Me.dicList = dicNew
150:    Exit Sub
Err_:
160:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub
End Class
