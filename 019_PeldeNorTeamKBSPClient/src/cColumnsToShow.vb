' Keeps a set of column names read from and written to colon-separated text, with each name passed
' through DecodeValue on read and EncodeValue on write. FromText adds to the current set without
' clearing it, and ToText writes out every stored value; errors in either go to
' subGlobalErrorHandler.
Imports PeldeNor.TeamKBSPHelper.modErrorHandling

Public Class cColumnsToShow


    Public DicList As Dictionary(Of String, String)

    Public Sub New()
        DicList = New Dictionary(Of String, String)
    End Sub

    ''' <summary>
    ''' Empty pieces are skipped and a repeated piece is added only once; the decoded name is
    ''' trimmed and stored as both key and value.
    ''' </summary>
    Public Sub FromText(ByVal strLists As String)

10:     Dim strOne, strOutput As String

20:     strOutput = ""

30:     On Error GoTo ErrorCatcher

40:     If strLists <> "" Then
            ' Split the string into an array of strings
50:         Dim Arr = Split(strLists, ":")

60:         For Each strOne In Arr

70:             If strOne <> "" Then

80:                 strOutput = Trim(DecodeValue(strOne))

90:                 If Not Me.DicList.ContainsKey(strOutput) Then
100:                    Me.DicList.Add(strOutput, strOutput)
110:                End If

120:            End If

130:        Next

140:    End If
150:    Exit Sub

ErrorCatcher:
160:    subGlobalErrorHandler(Err, Erl, "cColumnsToShow.FromText", "")

    End Sub

    ''' <summary>
    ''' Values come out in dictionary enumeration order, each encoded and trimmed, then joined by
    ''' ':'.
    ''' </summary>
    Public Function ToText() As String

10:     Dim objValue As String
20:     Dim Output As String
30:     Dim Arr
40:     Dim i As Integer

50:     On Error GoTo ErrorCatcher

60:     If Me.DicList.Count > 0 Then
70:         Arr = New Object(Me.DicList.Count - 1) {}
80:     Else
90:         Arr = New Object(0) {}
100:    End If

110:    For Each objValue In DicList.Values

120:        Arr(i) = Trim(EncodeValue(objValue))
130:        i = i + 1

140:    Next

150:    Output = CStr(Join(Arr, ":"))

160:    Return Trim(Output)

ErrorCatcher:
180:    subGlobalErrorHandler(Err, Erl, "cColumnsToShow.ToText", "")

    End Function



End Class
