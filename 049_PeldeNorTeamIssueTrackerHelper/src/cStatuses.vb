' Keeps a set of status entries, each a status name with a color, keyed by status text in one
' dictionary, and converts that set to and from several forms: a delimited string, a two-column
' array, a list of strings, a list box and a late-bound spreadsheet object. Each From method
' builds a fresh dictionary and replaces the old one, so callers load from one source and then
' read the result out through the To methods. Every load skips blank statuses and keeps the first
' entry of a duplicated status. Errors jump to a local handler that passes Err, Erl and a routine
' label to subGlobalErrorHandler.
Option Strict Off
Option Explicit On

Public Class cStatuses
    ''' <summary>
    ''' Keyed by exact status text with the dictionary's default comparer, so "Open" and "open" are
    ''' separate entries, and the To methods enumerate its values in the dictionary's own order.
    ''' </summary>
    Public dicList As Generic.Dictionary(Of String, cStatus)

    Public Sub New()
        '10
        dicList = New Generic.Dictionary(Of String, cStatus)
    End Sub

    ''' <summary>
    ''' Rebuilds the dictionary by adding the entries again in order of their keys, sorted by the
    ''' default string comparison, and then swaps the new dictionary into dicList. The ContainsKey
    ''' check is there because every sorted key comes from dicList itself.
    ''' </summary>
    Private Sub SortDictionary()
        '10
        On Error GoTo ErrHandler
        '20
        Dim sortedKeys As List(Of String) = dicList.Keys.ToList
        '30
        Dim sortedDictionary As New Generic.Dictionary(Of String, cStatus)
        '40
        Dim sList As cStatus = Nothing
        '50
        sortedKeys.Sort()
        '60
        For Each strkey As String In sortedKeys
            '70
            If dicList.ContainsKey(strkey) Then
                '80
                sList = dicList(strkey)
                '90
                sortedDictionary.Add(strkey, sList)
                '100
            End If
            '110
        Next
        '120
        dicList.Clear()
        '130
        dicList = sortedDictionary
        '
        Exit Sub
        '140
ErrHandler:    '150: 
        Call subGlobalErrorHandler(Err, Erl, "cStatuses.SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Parses text where ":" separates entries and ";" separates status from color, so "A;x:B;y"
    ''' yields the pairs A/x and B/y, each value passed through DecodeValue. Null or empty input
    ''' leaves an empty dictionary.
    ''' </summary>
    Public Sub FromString(StringToParse As String)
        '10
        Dim allitems
        ' Holds the ":"-separated entry strings returned by Split.
        Dim eachitem
        ' Holds the ";"-separated fields of one entry; an entry with no ";" has only index 0.
        Dim parts
        '20
        Dim s As cStatus
        '
        '30
        On Error GoTo ErrHandler
        '40
        '50
        Me.dicList = New Generic.Dictionary(Of String, cStatus)
        '60
        '70
        If fncNZ(StringToParse, VariantType.Char) = "" Then
            '80
            Exit Sub
            '90
        End If
        '100
        allitems = Split(StringToParse, ":")
        '110
        For Each eachitem In allitems
            '120
            parts = Split(eachitem, ";")
            '130
            s = New cStatus
            '
            On Error Resume Next
            '140
            With s
                '150
                .Status = DecodeValue(fncNZ(parts(0), VariantType.Char))
                '160
                .Color = DecodeValue(fncNZ(parts(1), VariantType.String))
                '170
            End With
            '180
            If s.Status <> "" Then
                '190
                If Not dicList.ContainsKey(s.Status) Then
                    '200
                    dicList.Add(s.Status, s)
                    '210
                End If
                '220
            End If
            '230
        Next
        '240
        s = Nothing
        '250
        Exit Sub
        '260
ErrHandler:    '270: 
        ' Reached only for errors raised before the loop, because On Error Resume Next inside the
        ' loop replaces this handler. After that, an entry without a color field leaves Color
        ' unset and parsing moves on to the next entry.
        Call subGlobalErrorHandler(Err, Erl, "cStatuses.FromString", "")
    End Sub

    ''' <summary>
    ''' Produces the string that FromString reads back, trimming each value before EncodeValue and
    ''' joining entries with ":". An empty dictionary returns "".
    ''' </summary>
    Public Function ToStringText() As String
        '10

        '20
        Dim eachIM As cStatus
        '30
        Dim thisString As String
        '40
        Dim returnString As String = ""
        '50
        On Error GoTo ErrHandler
        '60
        If dicList.Count > 0 Then
            '70
            For Each eachIM In dicList.Values
                '80
                If (Not eachIM Is Nothing) Then
                    '90
                    With eachIM
                        '100
                        thisString = EncodeValue(Trim(.Status)) & ";"
                        '130
                        thisString = thisString & EncodeValue(Trim(.Color))
                        '140
                    End With
                    '150
                    If returnString <> "" Then
                        '160
                        returnString = returnString & ":" & thisString
                        '170
                    Else
                        '180
                        returnString = thisString
                        '190
                    End If
                    '200
                End If
                '210
            Next
            '220
        End If
        '230
        Return returnString
        '240
ErrHandler:    '250: 
        ' An error skips the Return, so the function gives back its default value instead of a
        ' string.
        Call subGlobalErrorHandler(Err, Erl, "cStatuses.ToString", "")
    End Function

    ''' <summary>
    ''' Returns the trimmed status names in dictionary order, skipping only entries that are
    ''' Nothing.
    ''' </summary>
    Public Function ToListOfString() As List(Of String)
        '10
        Dim returnValue As New List(Of String)
        '20
        Dim s As String
        '30
        Dim eachIM As cStatus
        '40
        On Error GoTo ErrHandler
        '50
        For Each eachIM In dicList.Values
            '60
            If (Not eachIM Is Nothing) Then
                '70
                s = Trim(eachIM.Status)
                '80
                returnValue.Add(s)
                '90
            End If
            '100
        Next
        '110
        Return returnValue
        '140
ErrHandler:    '150: 
        Call subGlobalErrorHandler(Err, Erl, "cStatuses.ToListOfString", "")
    End Function

    ''' <summary>
    ''' Expects a two-dimensional array with the status in column 0 and the color in column 1, where
    ''' UBound gives the last row index. Status keys are stored untrimmed.
    ''' </summary>
    Public Sub FromArray(ByVal varArray)
        '10
        Dim i As Integer
        '20
        Dim s As cStatus
        '30
        Dim strStatus As String
        '40
        On Error GoTo ErrHandler
        '50
        '60
        Me.dicList = New Generic.Dictionary(Of String, cStatus)
        '70
        For i = 0 To UBound(varArray)
            '80
            strStatus = fncNZ(varArray(i, 0), VariantType.Char)
            '90
            If strStatus <> "" Then
                '100
                If Not dicList.ContainsKey(strStatus) Then
                    '110
                    s = New cStatus
                    '120
                    With s
                        '130
                        .Status = strStatus
                        '140
                        .Color = fncNZ(varArray(i, 1), VariantType.String)
                        '160
                    End With
                    '170
                    dicList.Add(strStatus, s)
                    '180
                End If
                '190
            End If
            '200
        Next
        '230
        s = Nothing
        '
        Exit Sub
        '250
ErrHandler:    '260: 
        ' The array layout matches what ToArray returns, so FromArray can load that array again.
        Call subGlobalErrorHandler(Err, Erl, "cStatuses.FromArray", "")
    End Sub

    ''' <summary>
    ''' Allocates Count rows by 2 columns, so three entries give indices 0 to 2 by 0 to 1. The row
    ''' counter advances even for an entry that is Nothing, which leaves that row empty but keeps
    ''' later rows aligned with dictionary order.
    ''' </summary>
    Public Function ToArray()
        '10
        Dim returnValue(dicList.Count - 1, 1)
        '20
        Dim i As Integer
        '30
        Dim eachIM As cStatus
        '40
        On Error GoTo ErrHandler
        '50
        '60
        For Each eachIM In dicList.Values
            '70
            If (Not eachIM Is Nothing) Then
                '80
                returnValue(i, 0) = eachIM.Status
                '90
                returnValue(i, 1) = eachIM.Color
                '110
            End If
            '120
            i = i + 1
            '130
        Next
        '140
        Return returnValue
        '170
ErrHandler:    '180: 
        ' The label reported here is "GetArray", so error logs for this routine appear under that
        ' name.
        Call subGlobalErrorHandler(Err, Erl, "cStatuses.GetArray", "")
    End Function

    ''' <summary>
    ''' Adds the trimmed, non-blank statuses to whatever the list box already contains, without
    ''' clearing it first.
    ''' </summary>
    Public Sub ToListbox(ByRef LB As ListBox)
        '1
        Dim intCtr As Integer
        '2
        Dim eachIM As cStatus
        '3
        On Error GoTo ErrHandler
        '4
        '5
        For Each eachIM In dicList.Values
            '6
            If Trim(eachIM.Status) <> "" Then
                '7
                LB.Items.Add(Trim(eachIM.Status))
                '8
                intCtr = intCtr + 1
                '9
            End If
            '10
        Next
        '11
        Exit Sub
        '12
ErrHandler:    '14: 
        ' An entry that is Nothing fails on eachIM.Status and ends here, so the remaining entries
        ' are not added.
        Call subGlobalErrorHandler(Err, Erl, "cStatuses.ToListbox", "")
    End Sub

    ''' <summary>
    ''' Reads column 0 as the status and column 1 as the color, over rows 0 to NonEmptyRowCount+1,
    ''' so a count of 3 scans rows 0 to 4 and blank rows drop out on the status check. When the
    ''' color cell shows text, its value is turned into an HTML color string with
    ''' ColorTranslator.ToHtml.
    ''' </summary>
    Public Sub FromFPS(ByVal fps)
        '10
        Dim row As Long
        '20
        Dim status As String
        '30
        Dim color As String
        '40
        Dim s As cStatus
        '50
        '60
        On Error GoTo ErrHandler
        '70
        '
        Me.dicList = New Generic.Dictionary(Of String, cStatus)
        '80
        For row = 0 To fps.ActiveSheet.NonEmptyRowCount + 1
            '90
            status = fps.ActiveSheet.GetText(row, 0)
            '100
            color = fps.ActiveSheet.GetText(row, 1)
            '110
            If color <> "" Then
                '120
                color = ColorTranslator.ToHtml(fps.ActiveSheet.GetValue(row, 1))
                '130
            End If
            '140
            If status <> "" Then
                '150
                If Not dicList.ContainsKey(status) Then
                    '160
                    s = New cStatus
                    '170
                    s.Status = status
                    '180
                    s.Color = color
                    '190
                    dicList.Add(status, s)
                    '200
                End If
                '210
            End If
            '220
        Next
        '230
        Exit Sub
        '240
ErrHandler:    '250: 
        ' Late binding under Option Strict Off means a missing member on fps only fails at run
        ' time and lands here.
        Call subGlobalErrorHandler(Err, Erl, "cStatuses.FromFPS", "")
    End Sub

    ''' <summary>
    ''' Writes entries from row 0 down without clearing the sheet, so rows below the last entry keep
    ''' their old contents. A stored HTML color is turned back into a Color with
    ''' ColorTranslator.FromHtml, and a blank color leaves the cell untouched.
    ''' </summary>
    Public Sub ToFPS(ByRef fps)
        '10
        Dim row As Long
        '20
        Dim eachIM As cStatus
        '30
        On Error GoTo ErrHandler
        '40
        For Each eachIM In dicList.Values
            '50
            fps.ActiveSheet.Cells(row, 0).Text = eachIM.Status
            '60
            If eachIM.Color <> "" Then
                '70
                fps.ActiveSheet.SetValue(row, 1, ColorTranslator.FromHtml(eachIM.Color))
                '80
            End If
            '90
            row = row + 1
            '100
        Next
        '110
        Exit Sub
        '120
ErrHandler:    '130: 
        ' An entry whose color ColorTranslator cannot parse stops the write here, leaving later
        ' rows unwritten.
        Call subGlobalErrorHandler(Err, Erl, "cStatuses.ToFPS", "")
    End Sub
End Class
