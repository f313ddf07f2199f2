' Stores each column's width and display position by column name and round-trips them through
' text. Entries are separated by colons, and each entry holds the encoded name, the width and the
' display index separated by semicolons. FromText replaces the whole dictionary and ToText writes
' it back. GetWidth and GetDisplayIndex answer lookups with fallback values.
Imports PeldeNor.PelviVanHelper
Public Class cColumnWidth
    Public ColumnName As String
    Public ColumnWidth As Integer
    Public DisplayIndex As Integer
End Class
Public Class cColumnsWidths
    Public DicList As Dictionary(Of String, cColumnWidth)
    Sub New()
        DicList = New Dictionary(Of String, cColumnWidth)

    End Sub
    Public Sub FromText(StringToParse As String)
        Dim lists, listItem, listItemValues As Object
        Dim listEntry As cColumnWidth
        On Error GoTo errorhandler
        ' Resetting first means empty input leaves no earlier entries behind.
        DicList = New Dictionary(Of String, cColumnWidth)
        If fnz(StringToParse, vbString) = "" Then Exit Sub
        lists = Split(StringToParse, ":")
        For Each listItem In lists
            ' "Name;150;2" yields width 150 and index 2. An entry with fewer than three fields
            ' raises an index error, which jumps to the handler and stops parsing but keeps the
            ' entries already added.
            listItemValues = Split(listItem, ";")
            listEntry = New cColumnWidth
            With listEntry
                .ColumnName = DecodeValue(Trim(fnz(listItemValues(0))))
                .ColumnWidth = fnz(listItemValues(1), vbInteger)
                .DisplayIndex = fnz(listItemValues(2), vbInteger)
            End With
            ' Blank names are dropped, and for a repeated name the first occurrence wins.
            If listEntry.ColumnName <> "" Then
                If DicList.ContainsKey(listEntry.ColumnName) = False Then
                    DicList.Add(listEntry.ColumnName, listEntry)
                End If
            End If
        Next
        listEntry = Nothing
        Exit Sub
errorhandler:
        Call subGlobalErrorHandler(Err, Erl(), "cColumnsWidths.FromText", "")
    End Sub
    Public Function ToText() As String
        Dim strRetVal As String = ""
        Dim strAdd As String
        Dim ColumnEntry As cColumnWidth
        Dim strFullString As String = ""
        On Error GoTo errorhandler
        If DicList.Count > 0 Then
            For Each ColumnEntry In DicList.Values
                If Not ColumnEntry Is Nothing Then
                    With ColumnEntry
                        strAdd = EncodeValue(.ColumnName) & ";"
                        strAdd = strAdd & .ColumnWidth & ";"
                        strAdd = strAdd & .DisplayIndex
                    End With
                    ' A colon goes only between entries, so a single entry has no separator.
                    If strFullString <> "" Then
                        strFullString = strFullString & ":" & strAdd
                    Else
                        strFullString = strAdd
                    End If
                End If
            Next
        End If
        ToText = strFullString
        Exit Function
errorhandler:
        Call subGlobalErrorHandler(Err, Erl(), "cColumnsWidths.ToText")
    End Function
    Public Function GetWidth(strColumnName As String) As Integer
        Dim intReturnValue As Integer
        Dim cwCurColumn As cColumnWidth
        On Error GoTo errorhandler


        If DicList.ContainsKey(strColumnName) = True Then
            intReturnValue = 0
            cwCurColumn = DicList.Item(strColumnName)
            intReturnValue = cwCurColumn.ColumnWidth
            ' A stored width of 0 is reported as 120. An unknown name falls through and returns 0,
            ' the function's default value.
            If intReturnValue = 0 Then
                intReturnValue = 120
            End If
            Return intReturnValue
        End If
        Exit Function
errorhandler:
        Call subGlobalErrorHandler(Err, Erl(), "cColumnsWidths.GetWidth")
    End Function
    Public Function GetDisplayIndex(strColumnName As String) As Integer
        Dim intReturnValue As Integer
        Dim cwCurColumn As cColumnWidth
        On Error GoTo errorhandler


        If DicList.ContainsKey(strColumnName) = True Then
            intReturnValue = 0
            cwCurColumn = DicList.Item(strColumnName)
            intReturnValue = cwCurColumn.DisplayIndex
            Return intReturnValue

        End If
        ' An unknown name gives -1, which keeps it apart from a stored index of 0.
        GetDisplayIndex = -1
        Exit Function
errorhandler:
        Call subGlobalErrorHandler(Err, Erl(), "cColumnsWidths.GetDisplayIndex")
    End Function
End Class
