' Keeps a set of folder strings and converts it to and from one text value whose entries are
' separated by the LINE_BREAK marker, so text written by ToText reads back through FromString into
' the same set.
Imports PeldeNor.IssueTrackerHelper

Public Class cFoldersList
    ''' <summary>
    ''' Key and value are always the same folder string, so the dictionary works as a set that
    ''' rejects duplicates.
    ''' </summary>
    Public dicList As Dictionary(Of String, String)
    Public Const LINE_BREAK = "[SEP]"

    Public Sub New()
        dicList = New Dictionary(Of String, String)
    End Sub

    Public Function ToText() As String
10:     Dim strFolder As String
20:     Dim vArr
30:     Dim i As Integer
40:     Dim vFolders As String
50:     On Error GoTo AddInModule_Error

60:     If dicList.Count > 0 Then
70:         ReDim vArr(dicList.Count - 1)
80:     Else
90:         ReDim vArr(0)
100:    End If

110:    For Each strFolder In dicList.Values
120:        vArr(i) = strFolder
130:        i = i + 1
140:    Next
        ' An empty dictionary still gets a one-element array, so Join always has an array to work
        ' on.
        vFolders = Join(vArr, LINE_BREAK)
150:
160:    ToText = Trim(vFolders)

170:    Exit Function

AddInModule_Error:
180:    Call subGlobalErrorHandler(Err, Erl, "cFoldersList.GetString", "")
        Exit Function
    End Function
    Public Sub FromString(ByVal JoinedList As String)
10:     Dim vFolders, strFolder
20:     Dim strData As String

30:     On Error GoTo AddInModule_Error

        strData = ""
40:     dicList = New Dictionary(Of String, String)

50:     If JoinedList <> "" Then

            ' Turning the marker into CrLf lets one Split also break on line breaks already in the
            ' text, e.g. "A[SEP]B" then CrLf then "A" gives keys A and B, with the repeated A
            ' dropped.
            strData = Replace(JoinedList, LINE_BREAK, vbCrLf)
60:         vFolders = Split(strData, vbCrLf)

70:         For Each strFolder In vFolders
80:             If strFolder <> "" Then
90:                 If dicList.ContainsKey(strFolder) = False Then
100:                    dicList.Add(CStr(strFolder), CStr(strFolder))
110:                End If
120:            End If
130:        Next
140:    End If

150:    Exit Sub

AddInModule_Error:
160:    Call subGlobalErrorHandler(Err, Erl, "cFoldersList.SetString", "")

    End Sub

End Class
