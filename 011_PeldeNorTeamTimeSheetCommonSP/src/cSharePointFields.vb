' Keeps a set of SharePoint field descriptions and converts it to and from other forms: a
' three-column array, a ':'- and ';'-delimited text, a list-box listing and a tab-separated
' drop-down string. FromArray and FromString fill dicList keyed by Name and read back what ToArray
' and ToText produce. The lookup and list methods only read dicList. Each method traps errors and
' passes Err, Erl and a method tag to subGlobalErrorHandler, then returns whatever it had set so
' far.
Imports Microsoft.SharePoint.Client
Imports PeldeNor.WebUtils
Imports System.Collections.Generic

Public Class cSharePointFields

    ''' <summary>
    ''' Created empty in New; FromArray replaces it, FromString adds to it, and every other method
    ''' only reads it.
    ''' </summary>
    Public dicList As Dictionary(Of String, cSharePointField)

    Public Sub New()
        dicList = New Dictionary(Of String, cSharePointField)
    End Sub

    ''' <summary>
    ''' Builds an n-by-3 array with one row per entry in enumeration order: column 0 Caption, column
    ''' 1 FieldType, column 2 Name, which is the layout FromArray reads. The function is untyped, so
    ''' callers receive an Object.
    ''' </summary>
    Public Function ToArray()
        '10 
10:
        '20 
20:
        '30 
30:
        '40 
40:
        On Error GoTo L0

        '50 
50:
        Dim arr
        Dim i As Integer
        Dim f As cSharePointField
        ' Rows are sized from Count, so a Nothing entry is skipped without advancing i and leaves
        ' the last row unfilled; an empty dictionary gives an array with no rows.
        ReDim arr(dicList.Count - 1, 2)

        '60 
60:
        For Each f In dicList.Values
            '70 
70:
            If Not f Is Nothing Then
                '80 
80:
                arr(i, 0) = f.Caption

                '90 
90:
                arr(i, 1) = f.FieldType

                '100 
100:
                arr(i, 2) = f.Name

                '110 
110:
                i = i + 1

                '120 
120:
            End If
            '130 
130:
        Next

        '140 
140:
        ToArray = arr

        '150 
150:
        Exit Function
L0:
        '160 
160:
        Call subGlobalErrorHandler(Err, Erl, "cSPFields.ToArray", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Rebuilds dicList from a two-dimensional array in ToArray's layout; UBound without a
    ''' dimension gives the last row index. Rows with an empty Name are skipped, and when a Name
    ''' repeats the first row wins. Only Name, Caption and FieldType are set, so Hidden, Sealed and
    ''' the other fields keep their defaults.
    ''' </summary>
    Public Sub FromArray(ByVal varArray)
        '10 
10:
        '20 
20:
        '30 
30:
        '40 
40:
        On Error GoTo L0

        '50 
50:
        Dim i As Integer
        Dim f As cSharePointField
        Dim s As String

        '60 
60:
        ' The dictionary is replaced before reading, so earlier entries are dropped even if a
        ' later row raises an error; rows read before the error stay.
        dicList = New Dictionary(Of String, cSharePointField)

        '70 
70:
        For i = 0 To UBound(varArray)
            '80 
80:
            s = varArray(i, 2)

            '90 
90:
            If s <> "" Then
                '100 
100:
                If Not dicList.ContainsKey(s) Then
                    '110 
110:
                    f = New cSharePointField
                    '120 
120:
                    With f
                        '130 
130:
                        .Name = s

                        '140 
140:
                        .Caption = varArray(i, 0)

                        '150 
150:
                        .FieldType = varArray(i, 1)

                        '160 
160:
                        If Not (dicList.ContainsKey(s)) Then
                            '170 
170:
                            dicList.Add(s, f)

                            '180 
180:
                        End If

                        '190 
190:
                    End With
                End If

                '200 
200:
            End If

            '210 
210:
        Next

        '220 
220:
        f = Nothing

        '230 
230:
        Exit Sub
L0:
        '240 
240:
        Call subGlobalErrorHandler(Err, Erl, "cSPFields.SetArray", "")
    End Sub

    ''' <summary>
    ''' Serialises every non-Nothing entry as Name;Caption;type number and joins the entries with
    ''' ':'. For fields Ref/Reference of type 2 and Notes/Notes of type 3 the result is
    ''' "Ref;Reference;2:Notes;Notes;3", and an empty dictionary gives "". FromString reads this
    ''' back, so names and captions must not contain ':' or ';'.
    ''' </summary>
    Public Function ToText() As String
        '10 
10:
        '20 
20:
        '30 
30:
        Dim f As cSharePointField
        Dim c As String
        Dim s As String = ""

        '40 
40:
        On Error GoTo L0

        '50 
50:
        If dicList.Count > 0 Then
            '60 
60:
            For Each f In dicList.Values
                '70 
70:
                If Not f Is Nothing Then
                    '80 
80:
                    With f
                        '90 
90:
                        c = .Name & ";"

                        '100 
100:
                        c = c & .Caption & ";"

                        '110 
110:
                        ' CInt writes the enum as its number, which FromString later converts
                        ' back.
                        c = c & CInt(.FieldType)

                        '120 
120:
                    End With

                    If s <> "" Then
                        '130 
130:
                        s = s & ":" & c
                        '140 
140:
                    Else
                        '150 
150:
                        s = c
                        '160 
160:
                    End If

                    '170 
170:
                End If

                '180 
180:
            Next
            '190 
190:
        End If

        '200 
200:
        ToText = s

        '210 
210:
        f = Nothing

        '220 
220:
        Exit Function
L0:
        '230 
230:
        Call subGlobalErrorHandler(Err, Erl, "cSPFields.ToText", "")
    End Function

    ''' <summary>
    ''' Returns True only when the first field whose Caption equals strFieldCaption is a Note field.
    ''' A non-Note match, no match, an empty dictionary or an error all leave the Boolean default
    ''' False.
    ''' </summary>
    Public Function GetDataType(ByVal strFieldCaption) As Boolean
        '10 
10:
        '20 
20:
        '30 
30:
        '40 
40:
        On Error GoTo L0

        '50 
50:
        Dim f As cSharePointField

        If dicList.Count > 0 Then
            '60 
60:
            For Each f In dicList.Values
                '70 
70:
                On Error GoTo L0

                '80 
80:
                If Not f Is Nothing Then
                    '90 
90:
                    If f.Caption = strFieldCaption Then
                        '100 
100:
                        If f.FieldType = Microsoft.SharePoint.Client.FieldType.Note Then
                            '110 
110:
                            GetDataType = True
                            '120 
120:
                        Else
                            '130 
130:
                            GetDataType = False
                            '140 
140:
                        End If

                        '150 
150:
                        Exit For
                    End If

                    '170 
170:
                End If

                '180 
180:
            Next

            '190 
190:
        End If

        '200 
200:
        f = Nothing

        '210 
210:
        Exit Function
L0:
        '220 
220:
        Call subGlobalErrorHandler(Err, Erl, "cSPFields.GetDataType", "")

    End Function

    ''' <summary>
    ''' Maps a caption to the field's Name using the first matching entry; with no match, or on an
    ''' error, the String result stays Nothing.
    ''' </summary>
    Public Function GetSharePointFieldName(ByVal strCaption As String) As String
        '10 
10:
        '20 
20:
        '30 
30:
        '40 
40:
        On Error GoTo L0

        '50 
50:
        Dim f As cSharePointField

        If dicList.Count > 0 Then
            '60 
60:
            For Each f In dicList.Values
                '70 
70:
                On Error GoTo L0

                '80 
80:
                If Not f Is Nothing Then
                    '90 
90:
                    If f.Caption = strCaption Then
                        '100 
100:
                        GetSharePointFieldName = f.Name
                        '110 
110:
                        Exit For
                    End If

                    '130 
130:
                End If

                '140 
140:
            Next
            '150 
150:
        End If

        '160 
160:
        f = Nothing

        '170 
170:
        Exit Function
L0:
        '180 
180:
        Call subGlobalErrorHandler(Err, Erl, "cSPFields.GetSharePointFieldName", "")
    End Function

    ''' <summary>
    ''' Appends to LB a "[NEW LIST FIELD]" entry, then the Captions of fields whose type matches
    ''' what GetEquivalentSharePointDataType gives for strOutlookDataType, then a closing " " entry.
    ''' Existing items are not cleared, and nothing is added when the dictionary is empty.
    ''' </summary>
    Public Function ToListBox(ByRef LB As System.Windows.Forms.ListBox,
                              ByVal strOutlookDataType As String,
                              Optional ByVal strTimeSheetField As String = "") As String
        '10 
10:
        '20 
20:
        '30 
30:
        Dim f As cSharePointField
        Dim c As String = ""
        '40 
40:
        '50 
50:
        On Error GoTo L0

        '60 
60:
        If dicList.Count > 0 Then
            '70 
70:
            LB.Items.Add("[NEW LIST FIELD]")

            '80 
80:
            For Each f In dicList.Values
                '90 
90:
                If Not f Is Nothing Then
                    '100 
100:
                    c = GetEquivalentSharePointDataType(strOutlookDataType)

                    '110 
110:
                    ' Both sides are compared as upper-cased text, with FieldType converted to a
                    ' string, so the match ignores case; an empty equivalent type matches nothing.
                    If c <> "" And UCase(c) = UCase(f.FieldType) Then
                        '120 
120:
                        With f
                            '130 
130:
                            LB.Items.Add(.Caption)

                            '140 
140:
                        End With
                    End If

                    '150 
150:
                End If
                '160 
160:
            Next
            '170 
170:
            LB.Items.Add(" ")
            '180 
180:
        End If

        '190 
190:
        f = Nothing
        '200 
200:
        Exit Function
L0:
        '210 
210:
        Call subGlobalErrorHandler(Err, Erl, "cSPFields.ToListBox", "")
    End Function

    ''' <summary>
    ''' Builds the same choices as ToListBox as one tab-separated string. Fields with the equivalent
    ''' type qualify, and for "Text" both Text and Note fields qualify. When strTimeSheetField is
    ''' given and IsMandatoryField returns True for it, Note fields are left out.
    ''' </summary>
    Public Function ToDropDownList(ByVal strOutlookDataType As String,
                                   Optional ByVal strTimeSheetField As String = "") As String
        '10 
10:
        '20 
20:
        Dim f As cSharePointField
        Dim s As String = ""
        '30 
30:
        Dim c As String = ""
        '40 
40:
        Dim bSkip As Boolean = False
        '50 
50:
        On Error GoTo L0

        '60 
60:
        If dicList.Count > 0 Then
            '70 
70:
            For Each f In dicList.Values
                '80 
80:
                If Not f Is Nothing Then
                    '90 
90:
                    c = GetEquivalentSharePointDataType(strOutlookDataType)

                    '100 
100:
                    ' And binds tighter than Or, so this reads as (equivalent type matches) Or
                    ' (Text requested and the field is Text or Note); neither operator
                    ' short-circuits.
                    If c <> "" And UCase(c) = UCase(f.FieldType) Or
                        (strOutlookDataType = "Text" And (f.FieldType = Microsoft.SharePoint.Client.FieldType.Text Or f.FieldType = Microsoft.SharePoint.Client.FieldType.Note)) Then
                        '110 
110:
                        bSkip = False
                        '120 
120:
                        If (strTimeSheetField <> "") Then
                            '130 
130:
                            If IsMandatoryField(strTimeSheetField) = True And f.FieldType = Microsoft.SharePoint.Client.FieldType.Note Then
                                '140 
140:
                                bSkip = True
                                '150 
150:
                            End If

                            '160 
160:
                        End If

                        '170 
170:
                        If bSkip = False Then
                            '180 
180:
                            With f
                                '190 
190:
                                If s = "" Then
                                    '200 
200:
                                    s = .Caption
                                    '210 
210:
                                Else
                                    '220 
220:
                                    s = s & vbTab & .Caption
                                    '230 
230:
                                End If
                                '240 
240:
                            End With
                        End If

                        '250 
250:
                    End If

                    '260 
260:
                End If

                '270 
270:
            Next

            '280 
280:
            ' The wrapper is added whenever the dictionary has entries. Matches A and B give "[NEW
            ' LIST FIELD]<tab>A<tab>B<tab> ", and no matches give "[NEW LIST FIELD]<tab><tab> ";
            ' an empty dictionary returns "".
            s = "[NEW LIST FIELD]" & vbTab & s & vbTab & " "

            '290 
290:
        End If

        '300 
300:
        ToDropDownList = s

        '310 
310:
        f = Nothing

        '320 
320:
        Exit Function
L0:
        '330 
330:
        Call subGlobalErrorHandler(Err, Erl, "cSPFields.ToDropDownList", "")
    End Function

    ''' <summary>
    ''' Parses text in ToText's format into dicList without clearing it first, so an existing entry
    ''' with the same Name is kept and the parsed duplicate is dropped.
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String)
        '10 
10:
        '20 
20:
        '30 
30:
        '40 
40:
        On Error GoTo L0

        '50 
50:
        Dim s
        Dim ss2
        Dim f As cSharePointField

        '60 
60:
        ' Each ':' segment must split into at least three ';' parts. A shorter segment, including
        ' the single empty segment Split returns for empty input, raises an index error that ends
        ' parsing with the earlier segments already added.
        Dim ss As Object = Split(StringToParse, ":", , vbBinaryCompare)

        '70 
70:
        For Each s In ss
            '80 
80:
            ss2 = Split(s, ";", , vbBinaryCompare)
            '90 
90:
            f = New cSharePointField
            '100 
100:
            With f
                '110 
110:
                .Name = ss2(0)
                '120 
120:
                .Caption = ss2(1)
                '130 
130:
                ' The type number text written by ToText is converted back to the FieldType enum.
                .FieldType = CStr(ss2(2))
                '140 
140:
            End With
            If Not dicList.ContainsKey(f.Name) Then
                '150 
150:
                dicList.Add(f.Name, f)
                '160 
160:
            End If
            '170 
170:
        Next

        '180 
180:
        f = Nothing

        '190 
190:
        Exit Sub
L0:
        '200 
200:
        Call subGlobalErrorHandler(Err, Erl, "cSPFields.SetString", "")
    End Sub
End Class
