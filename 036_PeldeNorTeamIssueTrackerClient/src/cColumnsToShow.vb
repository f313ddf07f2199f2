Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling

''' <summary>
''' Holds the chosen column keys, each stored as its own value, and converts them to and from one
''' line joined by ":".
''' </summary>
Public Class cColumnsToShow
    Public DicList As New Dictionary(Of String, String)

    ''' <summary>
    ''' Merges into the current entries rather than replacing them; empty input and empty segments
    ''' add nothing, and a name seen twice is kept once.
    ''' </summary>
    Public Sub FromText(ByVal strLists As String)
10:     Const PROCNAME As String = "cColumnsToShow.FromText"
20:     Dim strList As Object
        Dim strItem As String = ""

30:     On Error GoTo bail

40:     If Not strLists = "" Then
50:         strList = Split(strLists, ":")
60:         For Each listName In strList
70:             If Not listName = "" Then
80:                 strItem = Trim(DecodeValue(CStr(listName)))
90:                 If Not DicList.ContainsKey(strItem) Then
100:                    DicList.Add(strItem, strItem)
110:                End If
120:            End If
130:        Next

140:    End If

150:    Exit Sub
bail:
160:    subGlobalErrorHandler(Err, Erl, PROCNAME, "")
    End Sub

    ''' <summary>
    ''' Names are encoded here and decoded in FromText, so the two must change together.
    ''' </summary>
    Public Function ToText() As String
10:     Const PROCNAME As String = "cColumnsToShow.ToText"
20:     Dim strtext As String
30:     Dim strarray As Object
40:     Dim strLine As String

50:     On Error GoTo bail

60:     If DicList.Count > 0 Then
70:         ReDim strarray(DicList.Count - 1)
80:     Else
90:         ReDim strarray(0)
100:    End If
        Dim i = 0
110:    For Each listName As String In DicList.Values
120:        strarray(i) = Trim(EncodeValue(listName))
130:        i += 1
140:    Next

150:    strLine = Join(strarray, ":")

160:    Return Trim(strLine)

170:    Exit Function
bail:
180:    subGlobalErrorHandler(Err, Erl, PROCNAME, "")
    End Function
End Class
