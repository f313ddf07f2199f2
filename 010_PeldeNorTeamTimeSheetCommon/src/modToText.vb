Option Explicit On
Imports System.Windows.Forms
Public Class cColumnHeaders
    Public dicList As New Dictionary(Of String, ColumnHeader)
    ''' <summary>
    ''' Builds a new dictionary in key order and swaps it in. The old dictionary is cleared first,
    ''' so any other reference to it is left empty.
    ''' </summary>
    Public Sub SortDictionary()
        'Sorts the dictionary by key
10:     On Error GoTo PROC_ERR
20:     Dim strList As List(Of String) = dicList.Keys.ToList
30:     Dim dicSorted As New Dictionary(Of String, ColumnHeader)
40:     Dim objValue As ColumnHeader = Nothing

50:     strList.Sort()
60:     Dim strKey As String = ""
70:     For Each strKey In strList
80:         If dicList.ContainsKey(strKey) Then
90:             objValue = dicList.Item(strKey)
100:            dicSorted.Add(strKey, objValue)
110:        End If
120:    Next strKey
130:    dicList.Clear()
140:    dicList = dicSorted
150:    Exit Sub
PROC_ERR:
160:    Call subGlobalErrorHandler(Err, Erl(), "SortDictionary", "")
    End Sub
End Class
Public Class cColumnWidth
    Public ColumnName As String
    Public ColumnWidth As Integer
    Public DisplayIndex As Integer
End Class
Public Class cColumnsWidths
    Public DicList As New Dictionary(Of String, cColumnWidth)

    ''' <summary>
    ''' Parses text of the form "Task;150;2:Hours;80;0" into two entries: name, width and display
    ''' index, split by ";" within each entry and ":" between entries. The list is reset first, so
    ''' empty input leaves it empty.
    ''' </summary>
    Public Sub FromText(ByVal StringToParse As String)
10:     Dim varArray As Object = Nothing
20:     Dim varSubArray As Object = Nothing
30:     Dim varElement As Object = Nothing
40:     Dim objNewColWidths As cColumnWidth
50:     On Error GoTo PROC_ERR

60:     DicList = New Dictionary(Of String, cColumnWidth)

70:     If fNZ(StringToParse, VariantType.Char, False) = "" Then Exit Sub
80:     varArray = Split(StringToParse, ":")

90:     For Each varElement In varArray
100:        varSubArray = Split(varElement, ";")
110:        objNewColWidths = New cColumnWidth
120:        With objNewColWidths
130:            .ColumnName = DecodeValue(Trim(fNZ(varSubArray(0), VariantType.Char, False)))
140:            .ColumnWidth = fNZ(varSubArray(1), VariantType.Integer, False)
                ' An entry with fewer than three parts raises an error here and jumps to PROC_ERR.
                ' Entries already added are kept, and the rest are not read.
                .DisplayIndex = fNZ(varSubArray(2), VariantType.Integer, False)
150:        End With
            ' Blank names are skipped. For a repeated name, only the first entry is kept.
            If objNewColWidths.ColumnName <> "" Then
160:            If Not DicList.ContainsKey(objNewColWidths.ColumnName) Then
170:                DicList.Add(objNewColWidths.ColumnName, objNewColWidths)
180:            End If
190:        End If
200:    Next varElement
210:    objNewColWidths = Nothing
220:    Exit Sub
PROC_ERR:
230:    Call subGlobalErrorHandler(Err, Erl(), "cColumnsWidths.FromText", "")
    End Sub

    ''' <summary>
    ''' Writes the format FromText reads. Names go through EncodeValue to match DecodeValue there.
    ''' </summary>
    Public Function ToText() As String

10:     Dim objCol As cColumnWidth
20:     Dim strWrite As String = ""
30:     Dim strReturn As String = ""
40:     On Error GoTo PROC_ERR
50:     If DicList.Count > 0 Then
60:         For Each objCol In DicList.Values
70:             If Not objCol Is Nothing Then
80:                 With objCol
90:                     strWrite = EncodeValue(.ColumnName) & ";"
100:                    strWrite = strWrite & .ColumnWidth & ";"
                        strWrite = strWrite & .DisplayIndex
120:                End With
                    ' Puts ":" only between entries, never before the first one.
                    If strReturn <> "" Then
130:                    strReturn = strReturn & ":" & strWrite
140:                Else
150:                    strReturn = strWrite
160:                End If
170:            End If
180:        Next objCol
190:    End If
210:    objCol = Nothing
200:    Return strReturn
PROC_ERR:
230:    Call subGlobalErrorHandler(Err, Erl(), "cColumnsWidths.ToText", "")
    End Function

    ''' <summary>
    ''' A stored width of zero is returned as 120. An unknown name returns 0.
    ''' </summary>
    Public Function GetWidth(ByVal strColumnName As String) As Integer
10:     On Error GoTo PROC_ERR
20:     If DicList.ContainsKey(strColumnName) Then
30:         Dim objNewColWidths As cColumnWidth
40:         Dim intWidth As Integer = 0

50:         objNewColWidths = DicList.Item(strColumnName)
60:         intWidth = objNewColWidths.ColumnWidth
70:         If intWidth = Nothing Then intWidth = 120

80:         Return intWidth
90:     End If
100:    Exit Function
PROC_ERR:
110:    Call subGlobalErrorHandler(Err, Erl(), "cColumnsWidths.GetWidth", "")
    End Function

    ''' <summary>
    ''' Returns -1 for an unknown name, so a stored index of 0 stays distinct from a missing column.
    ''' </summary>
    Public Function GetDisplayIndex(ByVal strColumnName As String) As Integer
10:     On Error GoTo PROC_ERR
20:     If DicList.ContainsKey(strColumnName) Then
30:         Dim objNewColWidths As cColumnWidth
40:         Dim intDisplayIndex As Integer = 0

50:         objNewColWidths = DicList.Item(strColumnName)
60:         intDisplayIndex = objNewColWidths.DisplayIndex

80:         Return intDisplayIndex
90:     Else
100:        Return -1
        End If
        Exit Function
PROC_ERR:
110:    Call subGlobalErrorHandler(Err, Erl(), "cColumnsWidths.GetDisplayIndex", "")
    End Function

End Class

Public Class cColumnsToShow
    Public DicList As New Dictionary(Of String, String)

    ''' <summary>
    ''' Unlike cColumnsWidths.FromText, this does not clear DicList, so repeated calls merge into
    ''' the existing names. Empty segments are skipped, and names are trimmed after decoding.
    ''' </summary>
    Public Sub FromText(ByVal strLists As String)
10:     Dim varArray As Object
20:     Dim strElement As String = ""
30:     On Error GoTo PROC_ERR

40:     If strLists <> "" Then
50:         varArray = Split(strLists, ":")

60:         For Each varElement In varArray
70:             If varElement <> "" Then
80:                 strElement = Trim(DecodeValue(varElement))
90:                 If Not DicList.ContainsKey(strElement) Then
100:                    DicList.Add(strElement, strElement)
110:                End If
120:            End If
130:        Next varElement

140:    End If

150:    Exit Sub
PROC_ERR:
160:    Call subGlobalErrorHandler(Err, Erl(), "cColumnsToShow.FromText", "")
    End Sub

    ''' <summary>
    ''' When the list is empty, the one-slot array joins to an empty string.
    ''' </summary>
    Public Function ToText() As String

10:     Dim strReturn As String
20:     Dim intElement As Integer, arrColumns As Object
50:     On Error GoTo PROC_ERR

60:     If DicList.Count > 0 Then
70:         ReDim arrColumns(DicList.Count - 1)
80:     Else
90:         ReDim arrColumns(0)
100:    End If

110:    For Each strColumnName As String In DicList.Values
120:        arrColumns(intElement) = Trim(EncodeValue(strColumnName))
130:        intElement = intElement + 1
140:    Next strColumnName
150:    strReturn = Join(arrColumns, ":")
160:    Return Trim(strReturn)

PROC_ERR:
180:    Call subGlobalErrorHandler(Err, Erl(), "cColumnsToShow.ToText", "")
    End Function
End Class

Public Class cCustomField

    Public ID As Long
    Public Name As String
    Public Type As String
    Public Mandatory As Boolean

    ''' <summary>
    ''' Mandatory is set from an integer value, so any nonzero value becomes True.
    ''' </summary>
    Public Sub FromRecordset(ByRef adrRS As DataRow)
10:     On Error GoTo PROC_ERR
        'Build up the custom field from a recordset
20:     ID = (adrRS("ID"))
30:     Name = fNZ(adrRS("CustomFieldName"), VariantType.Char, False)
40:     Type = fNZ(adrRS("CustomFieldType"), VariantType.Char, False)
50:     Mandatory = fNZ(adrRS("CustomFieldMandatory"), VariantType.Integer, False)

80:     Exit Sub
PROC_ERR:
90:     Call subGlobalErrorHandler(Err, Erl(), "cCustomField.FromRecordset", "")
    End Sub

End Class
