' Stores width and display index settings for each column, keyed by column name, in text made of
' name;width;index entries joined by ':'. FromText replaces the whole dictionary and ToText writes
' the same layout back, so the two round-trip. GetWidth and GetDisplayIndex each look up one
' column with their own fallback, and failures go to subGlobalErrorHandler.
Imports PeldeNor.TeamKBSPHelper.mCommonCodes
Imports PeldeNor.TeamKBSPHelper.modErrorHandling

Public Class cColumnsWidths


    Public DicList As Dictionary(Of String, cColumnWidth)

    Public Sub New()
        DicList = New Dictionary(Of String, cColumnWidth)
    End Sub

    ''' <summary>
    ''' DicList is replaced before parsing, so old settings are lost even if the text is empty or
    ''' malformed; an entry missing its width or index raises an index error, which ends parsing and
    ''' keeps only the entries added before it.
    ''' </summary>
    Public Sub FromText(ByVal StringToParse As String)

10:     Dim Arr
20:     Dim strOne
30:     Dim strItems
40:     Dim ColumnWidth As cColumnWidth

50:     On Error GoTo ErrorCatcher

60:     Me.DicList = New Dictionary(Of String, cColumnWidth)

        ' exit sub if zero length.
70:     If fncNZ(StringToParse, VariantType.Char) = "" Then Exit Sub

        ' Split the string into an array of strings
80:     Arr = Split(StringToParse, ":")

90:     For Each strOne In Arr
            ' Split the string into an array of strings
100:        strItems = Split(strOne, ";")

110:        ColumnWidth = New cColumnWidth
120:        With ColumnWidth
130:            .ColumnName = DecodeValue(Trim(fncNZ(strItems(0), VariantType.Char)))
140:            .ColumnWidth = fncNZ(strItems(1), vbInteger)
                ' For "X;200;1" the entry gets name DecodeValue("X"), width 200 and display index
                ' 1, with both numbers going through fncNZ.
                .DisplayIndex = fncNZ(strItems(2), vbInteger)
150:        End With

            ' Entries with an empty name are dropped, and for a repeated name the first entry
            ' wins.
            If ColumnWidth.ColumnName <> "" Then
160:            If Not Me.DicList.ContainsKey(ColumnWidth.ColumnName) Then
170:                Me.DicList.Add(ColumnWidth.ColumnName, ColumnWidth)
180:            End If
190:        End If
200:    Next

210:    ColumnWidth = Nothing
220:    Exit Sub

ErrorCatcher:
230:    subGlobalErrorHandler(Err, Erl, "cColumnsWidths.FromText", "")

    End Sub

    ''' <summary>
    ''' Each entry that is not Nothing becomes encoded name;width;index, the layout FromText reads;
    ''' an empty dictionary gives an empty string.
    ''' </summary>
    Public Function ToText() As String
10:     Dim KeyValue, Output, TmpOneKeyText, TmpOneValueText As String
20:     Dim ColWidths As cColumnWidth

        TmpOneValueText = ""
30:     TmpOneKeyText = ""

40:     On Error GoTo ErrorCatcher

50:     If Me.DicList.Count > 0 Then
60:         For Each ColWidths In Me.DicList.Values
70:             If Not ColWidths Is Nothing Then
80:                 With ColWidths
90:                     TmpOneValueText = EncodeValue(.ColumnName) & ";"
100:                    TmpOneValueText = TmpOneValueText & CStr(.ColumnWidth) & ";"
110:                    TmpOneValueText = TmpOneValueText & CStr(.DisplayIndex)
120:                End With

                    ' The ':' separator goes only between entries, so the text has no leading or
                    ' trailing separator.
                    If TmpOneKeyText <> "" Then
130:                    TmpOneKeyText = TmpOneKeyText & ":" & TmpOneValueText
140:                Else
150:                    TmpOneKeyText = TmpOneValueText
160:                End If
170:            End If
180:        Next
190:    End If

200:    ColWidths = Nothing
210:    Return TmpOneKeyText

ErrorCatcher:
230:    subGlobalErrorHandler(Err, Erl, "cColumnsWidths.ToText", "")

    End Function


    ''' <summary>
    ''' An unknown name reaches Exit Function and returns 0, while a known column stored with width
    ''' 0 returns 120, so callers can tell the two apart.
    ''' </summary>
    Public Function GetWidth(ByVal strColumnName As String) As Integer

10:     On Error GoTo ErrorCatcher

20:     If Me.DicList.ContainsKey(strColumnName) Then

30:         Dim colWidth As Integer
            Dim ColumnWidth As cColumnWidth
40:         colWidth = 0

50:         ColumnWidth = Me.DicList.Item(strColumnName)
60:         colWidth = ColumnWidth.ColumnWidth

            'for the time being, in case there is no column width
            'grab the default value of 120
70:         If colWidth = 0 Then colWidth = 120

80:         Return colWidth
90:     End If

100:    Exit Function

ErrorCatcher:
110:    subGlobalErrorHandler(Err, Erl, "cColumnsWidths.GetWidth", "")

    End Function

    ''' <summary>
    ''' Returns -1 for an unknown name because 0 is a valid stored index; after an error the handler
    ''' runs and the function returns 0.
    ''' </summary>
    Public Function GetDisplayIndex(ByVal strColumnName As String) As Integer
10:     On Error GoTo ErrorCatcher

20:     If Me.DicList.ContainsKey(strColumnName) Then

30:         Dim intIndex As Integer
            Dim ColumnWidth As cColumnWidth
40:         intIndex = 0

50:         ColumnWidth = Me.DicList.Item(strColumnName)
60:         intIndex = ColumnWidth.DisplayIndex

80:         Return intIndex
90:     End If

        Return -1

ErrorCatcher:
110:    subGlobalErrorHandler(Err, Erl, "cColumnsWidths.GetDisplayIndex", "")

    End Function

End Class
