Imports PeldeNor.TeamKBSPHelper.modErrorHandling

Public Class cColumnHeaders

    Public dicList As Dictionary(Of String, ColumnHeader)

    Public Sub New()
        dicList = New Dictionary(Of String, ColumnHeader)
    End Sub

    ''' <summary>
    ''' Rebuilds dicList by re-adding entries in ascending key order, using the default string
    ''' comparison.
    ''' </summary>
    Public Sub SortDictionary()

10:     On Error GoTo ErrorCatcher

        'Create a new list with the keys
20:     Dim lsKeys As List(Of String) = dicList.Keys.ToList

        'Create the new dictionary we pass back
30:     Dim dicOutput As New Dictionary(Of String, ColumnHeader)

        'Define the object we will add/store in the dictionary
40:     Dim objInfo As ColumnHeader = Nothing

        'Sort the list
50:     lsKeys.Sort()

        'create dummy object
60:     Dim obj As String = ""
70:     For Each obj In lsKeys

            'if the object is present in the old dictionary
80:         If dicList.ContainsKey(obj) Then

                'then store the object
90:             objInfo = dicList.Item(obj)

                'and add the object to the new dictionary
100:            dicOutput.Add(obj, objInfo)

110:        End If

120:    Next

        'Clear the current dictionary
130:    dicList.Clear()

        'And assigned the new sorted dictionary
140:    dicList = dicOutput
150:    Exit Sub

' If the failure happens before the clear, dicList keeps its old contents.
ErrorCatcher:
160:    subGlobalErrorHandler(Err, Erl, "SortDictionary", "")

    End Sub

End Class
