' Keeps a set of named lists in a dictionary keyed by list name, turns that set to and from one
' delimited string, and fills Windows Forms combo and list boxes from it. FromString builds a
' fresh dictionary and then calls SortDictionary, so a loaded set is enumerated in sorted key
' order by ToComboBox, ToListbox and ToStringValues. Each routine sends any runtime error to
' subGlobalErrorHandler with its own routine name instead of raising it. cPhrase and cProblemType
' are plain field holders with no behaviour.
Imports System.Windows.Forms

Public Class cParentLists

    ''' <summary>
    ''' FromString and SortDictionary both assign a new dictionary here, so any reference to the old
    ''' instance held elsewhere goes stale.
    ''' </summary>
    Public DicList As Dictionary(Of String, cSingleList)

    Public Sub New()
        DicList = New Dictionary(Of String, cSingleList)
    End Sub

    ''' <summary>
    ''' Re-adds every entry to a new dictionary in the order of the sorted keys, then swaps that
    ''' dictionary in; callers see sorted enumeration only after this runs.
    ''' </summary>
    Private Sub SortDictionary()
10:     On Error GoTo L0

20:     Dim lstKeys As List(Of String) = DicList.Keys.ToList()
30:     Dim dicTempList As New Dictionary(Of String, cSingleList)

40:     Dim SingleList As cSingleList = Nothing
        Dim strKey As String

50:     lstKeys.Sort()
60:     strKey = ""

70:     For Each strKey In lstKeys

80:         If DicList.ContainsKey(strKey) Then
90:             SingleList = DicList(strKey)

100:            dicTempList.Add(strKey, SingleList)

            End If

        Next

130:    DicList.Clear()

140:    DicList = dicTempList

150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "cParentLists.SortDictionary", "")
    End Sub

    ''' <summary>
    ''' When blnNewCustomOption is True the "New List..." entry sits at index 0, so list names start
    ''' at index 1; with False they start at 0.
    ''' </summary>
    Public Sub ToComboBox(ByRef cboList As ComboBox, Optional blnNewCustomOption As Boolean = True)
10:     On Error GoTo L0


30:     cboList.Items.Clear()

40:     If blnNewCustomOption Then
50:         cboList.Items.Add("New List...")
        End If

70:     If DicList.Count > 0 Then
            Dim SingleList As cSingleList

80:         For Each SingleList In DicList.Values
90:             cboList.Items.Add(SingleList.ListName)
            Next
        End If
120:    Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err, Erl, "cParentLists.ToComboBox", "")
    End Sub
    ''' <summary>
    ''' Expects records split by "|" and fields by ";", as ChildName;ListName;data. For example,
    ''' "c1;L1;x" gives ChildName c1 and ListName L1, and "x" goes to cSingleList.FromString.
    ''' </summary>
    Public Sub FromString(StringToParse As String)
10:     Dim strSplit, strFields As Object
20:     Dim strS As String = ""
30:     Dim SingleList As cSingleList
40:     Dim strListName As String

        'This one operates differently than most.
        'This one DOES implement a dictionary. The intialized object places items into the list in the constructor.
        'Therefore, this one actually erases the list, then looks at each item and calls the constructor for each item to build itself from the stringed item then places it to the dictionary.

70:     On Error GoTo L0

90:     DicList = New Dictionary(Of String, cSingleList)

100:    If Trim(StringToParse) = "" Then Exit Sub

110:    strSplit = Split(StringToParse, "|")
120:    For Each strFields In strSplit
130:        strFields = Split(strFields, ";")

140:        If UBound(strFields) > 0 Then
150:            SingleList = New cSingleList
160:            With SingleList
170:                .ChildName = DecodeValue(Trim(strFields(0)))
180:                .ListName = DecodeValue(Trim(strFields(1)))

190:                strListName = .ListName
200:                strS = strFields(2)
210:                SingleList.FromString(strS)

220:                If Not DicList.ContainsKey(strListName) Then
230:                    DicList.Add(strListName, SingleList)
                    End If
                End With
            End If
        Next
270:    SortDictionary()

290:    Exit Sub
L0:
300:    Call subGlobalErrorHandler(Err, Erl, "cParentLists.FromString", "")
    End Sub

    ''' <summary>
    ''' Writes each list as ChildName;ListName;ToStringText and joins the lists with "|", which
    ''' mirrors the layout FromString reads. An empty dictionary returns "".
    ''' </summary>
    Public Function ToStringValues() As String
30:     Dim SingleList As cSingleList
        Dim strString As String = ""
40:     Dim strTemp As String = ""

50:     On Error GoTo L0

60:     If DicList.Count > 0 Then

70:         For Each SingleList In DicList.Values
80:             If Not SingleList Is Nothing Then
90:                 With SingleList
100:                    strString = EncodeValue(Trim(.ChildName)) & ";"
                        strString = strString & EncodeValue(Trim(.ListName)) & ";"

110:                    strString = strString & .ToStringText

                    End With

120:                If strTemp <> "" Then

130:                    strTemp = strTemp & "|" & strString
                    Else
150:                    strTemp = strString
                    End If
                End If
            Next

        End If

200:    ToStringValues = strTemp

210:    SingleList = Nothing

220:    Exit Function
L0:
230:    Call subGlobalErrorHandler(Err, Erl, "cParentLists.ToString", "")
    End Function
    ''' <summary>
    ''' The listbox is not cleared first, so repeated calls append. Names are trimmed, and blank
    ''' names are skipped.
    ''' </summary>
    Public Sub ToListbox(ByRef LB As ListBox)
40:     On Error GoTo L0
        Dim n As Integer

        Dim SL As cSingleList

50:     For Each SL In DicList.Values
60:         If Trim(SL.ListName) <> "" Then
70:             LB.Items.Add(Trim(SL.ListName))
80:             n = n + 1
            End If
        Next

110:    Exit Sub
L0:
120:    Call subGlobalErrorHandler(Err, Erl, "cParentLists.ToListbox", "")
    End Sub
    ''' <summary>
    ''' Returns True at the first list whose ChildName equals strName under the = operator. It
    ''' returns False when the dictionary is empty.
    ''' </summary>
    Public Function ContainsChildField(strName As String) As Boolean
10:     On Error GoTo L0
20:     Dim f As Boolean = False

30:     If DicList.Count > 0 Then
            Dim s As cSingleList

40:         For Each s In DicList.Values
50:             If Not s Is Nothing Then

60:                 If s.ChildName = strName Then
70:                     f = True
80:                     Exit For
                    End If
                End If
            Next
        End If

130:    ContainsChildField = f
140:    Exit Function
L0:
150:    Call subGlobalErrorHandler(Err, Erl, "cParentChildLists.ContainsChildField", "")
    End Function
End Class


Public Class cPhrase

    Public LangConstant As String
    Public LangPhrase As String

End Class

Public Class cProblemType

    Public ProblemType As String
    Public ProblemCategory As String
    Public Technicians As String
    Public SLA As String

    Public Rate As Double

End Class
