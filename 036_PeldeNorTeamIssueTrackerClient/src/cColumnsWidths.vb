Imports PeldeNor.TeamIssueTrackerHelper

Public Class cColumnWidth
    Public ColumnName As String
    Public ColumnWidth As Integer
    Public DisplayIndex As Integer
End Class
Public Class cColumnsWidths
    Public DicList As Dictionary(Of String, cColumnWidth)

    Public Sub New()
        Me.DicList = New Dictionary(Of String, cColumnWidth)
    End Sub

    ''' <summary>
    ''' Replaces DicList before parsing, so empty input leaves it empty. Entries are
    ''' "name;width;index" joined by ":". Blank names are skipped, and the first of duplicate names
    ''' wins.
    ''' </summary>
    Public Sub FromText(ByVal StringToParse As String)
10:     Dim arrFields As Object = Nothing
20:     Dim arrItems As Object = Nothing
30:     Dim itm As Object = Nothing
40:     Dim objItem As cColumnWidth
50:     On Error GoTo Err_
60:     Me.DicList = New Dictionary(Of String, cColumnWidth)
70:     If fncNZ(StringToParse, VariantType.Char) = "" Then Exit Sub
80:     arrFields = Split(StringToParse, ":")
90:     For Each itm In arrFields
100:        arrItems = Split(itm, ";")
110:        objItem = New cColumnWidth
120:        With objItem
130:            .ColumnName = mCommonCodes.DecodeValue(Trim(mCommonCodes.fncNZ(arrItems(0), VariantType.Char)))
140:            .ColumnWidth = mCommonCodes.fncNZ(arrItems(1), VariantType.Integer)
                ' An entry with fewer than three fields raises an error here, which ends parsing
                ' and keeps only the entries already added.
                .DisplayIndex = mCommonCodes.fncNZ(arrItems(2), VariantType.Integer)
150:        End With
            If Not (objItem.ColumnName = "") Then
160:            If Me.DicList.ContainsKey(objItem.ColumnName) = False Then
170:                Me.DicList.Add(objItem.ColumnName, objItem)
180:            End If
190:        End If
200:    Next
210:    objItem = Nothing
220:    Exit Sub
Err_:
        ' PURPOSE 
        '  Handles errors for the function/procedure. 
        ' METHOD 
        '  Calls global error handler. 
230:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cColumnsWidths.FromText", "")

    End Sub
    ''' <summary>
    ''' Produces the text FromText reads. Two columns give "Name;120;0:Date;80;1" when the names
    ''' encode unchanged, and an empty list gives "".
    ''' </summary>
    Public Function ToText() As String
10:     Dim objItem As cColumnWidth
20:     Dim strItem As String = ""
30:     Dim strOutput As String = ""
40:     On Error GoTo Err_
50:     If Me.DicList.Count > 0 Then
60:         For Each objItem In Me.DicList.Values
70:             If Not (objItem Is Nothing) Then
80:                 With objItem
90:                     strItem = mCommonCodes.EncodeValue(.ColumnName) & ";"   ' << ColumnName
100:                    strItem = strItem & .ColumnWidth & ";"
                        strItem = strItem & .DisplayIndex
120:                End With
                    If Not strOutput = "" Then
130:                    strOutput = strOutput & ":" & strItem
140:                Else
150:                    strOutput = strItem
160:                End If
170:            End If
180:        Next
190:    End If
210:    objItem = Nothing
200:    ToText = strOutput
        Exit Function
Err_:
230:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cColumnsWidths.ToText", "")
        Exit Function
    End Function

    ''' <summary>
    ''' A saved width of 0 yields the default 120, and an unknown name yields 0.
    ''' </summary>
    Public Function GetWidth(ByVal strColumnName As String) As Integer
10:     On Error GoTo Err_
20:     If Me.DicList.ContainsKey(strColumnName) = True Then
30:         Dim objItem As cColumnWidth
40:         Dim lngReturnVal As Integer = 0
50:         objItem = Me.DicList.Item(strColumnName)
60:         lngReturnVal = objItem.ColumnWidth
70:         If lngReturnVal = 0 Then lngReturnVal = 120
80:         Return lngReturnVal
        End If
100:    Exit Function
Err_:
110:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cColumnsWidths.GetWidth", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Returns -1 for an unknown name, so a saved index of 0 stays distinguishable.
    ''' </summary>
    Public Function GetDisplayIndex(ByVal strColumnName As String) As Integer
10:     On Error GoTo Err_
20:     If Me.DicList.ContainsKey(strColumnName) = True Then
30:         Dim objItem As cColumnWidth
40:         Dim lngReturnVal As Integer = 0
50:         objItem = Me.DicList.Item(strColumnName)
60:         lngReturnVal = objItem.DisplayIndex
70:
80:         Return lngReturnVal
        Else
            Return -1
        End If
Err_:
110:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cColumnsWidths.GetDisplayIndex", "")
        Exit Function
    End Function

End Class
