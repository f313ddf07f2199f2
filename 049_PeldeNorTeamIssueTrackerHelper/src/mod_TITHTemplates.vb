' Keeps a keyed collection of category names and hourly rates and converts it to and from
' delimited strings, 2-D arrays, a list box, a spreadsheet sheet and plain name lists. FromString,
' FromArray and ToObject fill the shared dicList, and every other method only reads it.
' FromString, ToObject and the constructor replace dicList, while FromArray merges into whatever
' is already there. Most methods jump to subGlobalErrorHandler on failure, passing Erl(), which is
' why their statements carry line-number labels.
Imports System.Web.Services
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports Microsoft.SharePoint.Client
Imports Microsoft.VisualBasic.FileIO
Imports System.Text
Imports System.Security.Permissions
Imports System.ComponentModel
Imports PeldeNor.Core.SP
Imports System.Collections.Generic
Imports FarPoint.Excel
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms


#Region "ERRORS"
#End Region

#Region "variables"
#End Region

#Region "Templates control"


#Region "Classes"
''' <summary>
''' Holds cHourlyRate records keyed by category name, so a name appears at most once and the first
''' occurrence wins.
''' </summary>
Public Class cHourlyRates
    ''' <summary>
    ''' Keys are the names as stored, or lower-cased names when a loader is called with
    ''' blnSmallCapKey set; the Name inside each record keeps its original case.
    ''' </summary>
    Public dicList As Dictionary(Of String, cHourlyRate)
    Public Sub New()
        dicList = New Dictionary(Of String, cHourlyRate)
    End Sub
    ''' <summary>
    ''' Parses a string such as "Design;50:Build;40" into two entries: "Design" with rate 50 and
    ''' "Build" with rate 40. With blnSmallCapKey the keys become "design" and "build".
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String, Optional ByVal blnSmallCapKey As Boolean = False)
        '**********************************************************************
        ' Purpose : Gets a collection of HourlyRates from a string
        ' 
        ' Parameters:   StringToParse - a ":" delimited string of records,
        '               each a ";" delimited Category Name and Hourly Rate.
        '**********************************************************************
10:         Dim Record
20:         Dim Field
30:         Dim RateRecord As cHourlyRate
40:         Dim iTrack As Integer
        ' Resume Next lets a bad record or a failed conversion skip a step instead of aborting the
        ' whole parse, and no error ever reaches the caller.
        On Error Resume Next
50:         dicList = New Dictionary(Of String, cHourlyRate)
60:         If Trim(StringToParse) = "" Then Exit Sub
70:         Record = Split(StringToParse, ":")
80:         For Each strRecord In Record
            ' Split the record into individual fields
90:             Field = Split(strRecord, ";")
100:            If UBound(Field) > 0 Then
                ' This should return an entry with
                ' -- the first element as the category name
                ' -- the second element as the associated hourly rate
110:                RateRecord = New cHourlyRate
120:                With RateRecord
130:                    .Name = DecodeValue(Trim(Field(0)))
140:                    On Error Resume Next
150:                    .Rate = CDbl(Trim(Field(1)))
160:                    Err.Clear()
170:                End With
                ' Store values in the dictionary
                ' -- the Key is the category name
                ' -- the Data is the associated hourly rate
                If blnSmallCapKey = False Then
180:                    If dicList.ContainsKey(RateRecord.Name) = False Then
190:                        dicList.Add(RateRecord.Name, RateRecord)
200:                    End If
210:                Else
220:                    If dicList.ContainsKey(LCase(RateRecord.Name)) = False Then
230:                        dicList.Add(LCase(RateRecord.Name), RateRecord)
240:                    End If
250:                End If
260:            End If
270:        Next
280:        Err.Clear()
    End Sub

    ''' <summary>
    ''' Returns the trimmed, non-blank names joined by tabs, with a tab and a space appended, so "A"
    ''' and "B" give "A" &amp; vbTab &amp; "B" &amp; vbTab &amp; " ".
    ''' </summary>
    Function ToStringTab() As String
1:          Dim dicData As cHourlyRate
2:          Dim arrTemp As Object
3:          Dim intCount As Integer
4:
5:
        ' Array slots are sized to the entry count and filled only for non-blank names, so
        ' intCount never exceeds the upper bound.
        On Error GoTo ProcedureError
6:          If dicList.Count > 0 Then
7:              ReDim arrTemp(dicList.Count - 1)
8:          Else
9:              ReDim arrTemp(0)
10:         End If
11:         For Each dicData In dicList.Values
12:             If Trim(dicData.Name) <> "" Then
13:                 arrTemp(intCount) = Trim(dicData.Name)
14:                 intCount += 1
15:             End If
16:         Next
17:         Dim strTemp As String = Join(arrTemp, vbTab)
18:         ToStringTab = Trim(strTemp) & vbTab & " "
19:         Exit Function
ProcedureError:
20:         subGlobalErrorHandler(Err, Erl(), "HourlyRates.GetString", "")
    End Function

    ''' <summary>
    ''' Appends trimmed, non-blank names to LB without clearing it first, so calling it twice lists
    ''' each name twice.
    ''' </summary>
    Sub ToListbox(ByRef LB As ListBox)
1:          Dim dicData As cHourlyRate
2:          Dim intCount As Integer
3:
4:
        On Error GoTo ProcedureError
5:          For Each dicData In dicList.Values
6:              If Trim(dicData.Name) <> "" Then
7:                  LB.Items.Add(Trim(dicData.Name))
8:                  intCount += 1
9:              End If
10:         Next
11:         Exit Sub
ProcedureError:
12:         subGlobalErrorHandler(Err, Erl(), "HourlyRates.ToListbox", "")
    End Sub

    ''' <summary>
    ''' Writes the colon and semicolon format that FromString reads. Names pass through EncodeValue,
    ''' and rates are concatenated in their default string form.
    ''' </summary>
    Function ToStringText() As String
1:          Dim record As String
2:          Dim dic_HourlyRate As cHourlyRate
3:          Dim pstrTemp As String = ""
4:
        On Error GoTo ProcedureError
5:          If dicList.Count > 0 Then
6:              For Each dic_HourlyRate In dicList.Values
7:                  If Not (dic_HourlyRate Is Nothing) Then
8:                      With dic_HourlyRate
9:                          record = EncodeValue(Trim(.Name)) & ";"
10:                         record = record & .Rate
11:                     End With
                    ' A separator is placed only between records, so one entry gives "Design;50"
                    ' with no leading or trailing colon.
                    If pstrTemp <> "" Then
12:                         pstrTemp = pstrTemp & ":" & record
13:                     Else
14:                         pstrTemp = record
15:                     End If
16:                 End If
17:             Next
18:         End If
' On success the built string is returned; after an error the function ends inside the handler, so
' its result stays at the default.
ProcedureExit:
19:         ToStringText = pstrTemp
20:         dic_HourlyRate = Nothing
21:         Exit Function
ProcedureError:
22:         subGlobalErrorHandler(Err, Erl(), "HourlyRates.ToString", "")
    End Function

    ''' <summary>
    ''' Returns an n-by-1 array of trimmed names in column 0, one row per entry, in dictionary
    ''' order.
    ''' </summary>
    Function ToSingleArray() As Object
1:          Dim intCount As Integer
2:          Dim varArray As Object
3:
4:          Dim dicWork As New Dictionary(Of String, String)
5:          Dim Key As String
6:          Dim item As cHourlyRate
7:
        ' Sizing uses dicList.Count, so rows for skipped Nothing items stay empty at the end of
        ' the array.
        On Error GoTo ProcedureError
8:          ReDim varArray(dicList.Count - 1, 0)
9:          For Each item In dicList.Values
10:             If Not (item Is Nothing) Then
11:                 Key = Trim(item.Name)
12:                 If dicWork.ContainsKey(Key) = False Then
13:                     varArray(intCount, 0) = Key
14:                     intCount += 1
15:                 End If
16:             End If
17:         Next
18:         ToSingleArray = varArray
19:         item = Nothing
20:         Exit Function
ProcedureError:
21:         subGlobalErrorHandler(Err, Erl(), "HourlyRates.ToSingleArray", "")
    End Function


    ''' <summary>
    ''' Unlike ToStringTab and ToListbox, blank names are kept here, so the list has one element per
    ''' non-Nothing entry.
    ''' </summary>
    Function ToListofString() As List(Of String)
1:          Dim pdicWork As New List(Of String)
5:          Dim Key As String
6:          Dim item As cHourlyRate
7:
        On Error GoTo ProcedureError
9:          For Each item In dicList.Values
10:             If Not (item Is Nothing) Then
11:                 Key = Trim(item.Name)
13:                 pdicWork.Add(Key)
16:             End If
17:         Next
18:         Return pdicWork
ProcedureError:
21:         subGlobalErrorHandler(Err, Erl(), "HourlyRates.ToListofString", "")
    End Function

    ''' <summary>
    ''' Produces the n-by-2 shape that FromArray accepts, with column 0 as the trimmed name and
    ''' column 1 as the rate.
    ''' </summary>
    Function ToArray() As Object
1:          Dim item As cHourlyRate
2:          Dim intCount As Integer
3:          Dim varArray As Object
4:
5:
        On Error GoTo ProcedureError
6:          ReDim varArray(dicList.Count - 1, 1)
7:          For Each item In dicList.Values
8:              If Not (item Is Nothing) Then
9:                  varArray(intCount, 0) = Trim(item.Name)
10:                 varArray(intCount, 1) = item.Rate
11:                 intCount += 1
12:             End If
13:         Next
14:         ToArray = varArray
15:         item = Nothing
16:         Exit Function
ProcedureError:
17:         subGlobalErrorHandler(Err, Erl(), "HourlyRates.GetArray", "")
    End Function

    ''' <summary>
    ''' Merges rows from a 2-D array into dicList without resetting it. Names already present, or
    ''' blank after trimming, are skipped.
    ''' </summary>
    Sub FromArray(ByVal varArray)
1:          Dim itrack As Integer
2:          Dim strTemp As String
3:          Dim dicHourlyRate As cHourlyRate
4:
5:
6:
        ' UBound without a dimension argument gives the row bound, so every row from 0 up to it is
        ' read.
        On Error GoTo ProcedureError
7:          For itrack = 0 To UBound(varArray)
8:              strTemp = Trim(varArray(itrack, 0))
9:              If strTemp <> "" Then
10:                 If dicList.ContainsKey(strTemp) = False Then
11:                     dicHourlyRate = New cHourlyRate
12:                     With dicHourlyRate
13:                         .Name = strTemp
14:                         .Rate = fncNZ(varArray(itrack, 1), VariantType.Currency)
15:                     End With
                    ' Keys here are the trimmed names as given, with no lower-casing option.
                    dicList.Add(strTemp, dicHourlyRate)
16:                 End If
17:             End If
18:         Next
19:         dicHourlyRate = Nothing
20:         Exit Sub
ProcedureError:
21:         subGlobalErrorHandler(Err, Erl(), "HourlyRates.SetArray", "")
    End Sub

    ''' <summary>
    ''' Despite its name, this rebuilds dicList from the active sheet of a late-bound spreadsheet
    ''' control: column 0 holds the name and column 1 the rate.
    ''' </summary>
    Sub ToObject(ByRef fps As Object, Optional ByVal blnSmallCapKey As Boolean = False)
1:          Dim lngRowCount As Long
2:          Dim varTemp As Object
3:          Dim dicHourlyRate As cHourlyRate
4:
5:
        ' The fresh dictionary means earlier contents are dropped even if the sheet turns out to
        ' be empty.
        On Error GoTo ProcedureError
6:          dicList = New Dictionary(Of String, cHourlyRate)
7:          For lngRowCount = (0) To fps.ActiveSheet.NonEmptyRowCount
8:              varTemp = fps.ActiveSheet.GetText(lngRowCount, 0)
9:              dicHourlyRate = New cHourlyRate
10:             With dicHourlyRate
11:                 .Name = Trim(fncNZ(varTemp, VariantType.String))
12:                 varTemp = Nothing
13:                 varTemp = fps.ActiveSheet.GetText(lngRowCount, 1)
14:                 .Rate = fncNZ(varTemp, VariantType.Currency)
15:                 If .Name <> "" Then
16:                     If blnSmallCapKey = False Then
17:                         If dicList.ContainsKey(.Name) = False Then
18:                             dicList.Add(.Name, dicHourlyRate)
19:                         End If
20:                     Else
21:                         If dicList.ContainsKey(LCase(.Name)) = False Then
22:                             dicList.Add(LCase(.Name), dicHourlyRate)
23:                         End If
24:                     End If
25:                 End If
26:             End With
        Next
27:         Exit Sub
ProcedureError:
28:         subGlobalErrorHandler(Err, Erl(), "HourlyRates.ToObject", "")
    End Sub
    ''' <summary>
    ''' The name text is what is compared, not the dictionary key, so the result follows the stored
    ''' Name values in dictionary order. For example, "A" and "B" give "A" &amp; vbCrLf &amp; "B"
    ''' with the default separator.
    ''' </summary>
    Function ToString2(Optional ByVal strSeparator As String = vbCrLf) As String
        '*************************************************************
        ' Purpose: Returns the distinct category names, joined by
        '          strSeparator
        '*************************************************************
10:         Dim pstrTemp As String = ""
20:         Dim tempData As String = ""
30:         Dim dicData As cHourlyRate
40:
50:
60:
        ' Errors jump to the handler below, so a failure anywhere in the loop returns Nothing
        ' rather than a partial string.
        On Error GoTo ProcedureError
70:         Dim dwork As New cSingleList
80:         If dicList.Count > 0 Then
90:             Dim arrTemp(dicList.Count - 1)
100:        Else
110:            Dim arrTemp(0)
120:        End If
130:        For Each dicData In dicList.Values
140:            If Not (dicData Is Nothing) Then
150:                With dicData
160:                    tempData = .Name
170:                End With
                ' dwork.dicList serves only as a seen-set, so a name is appended the first time it
                ' occurs and never again.
                If dwork.dicList.ContainsKey(tempData) = False Then
180:                    dwork.dicList.Add(tempData, tempData)
190:                    If pstrTemp <> "" Then
200:                        pstrTemp = pstrTemp & strSeparator & tempData
210:                    Else
220:                        pstrTemp = tempData
230:                    End If
240:                End If
250:            End If
260:        Next
270:        Return pstrTemp

' This label is reached only through On Error; a successful run leaves earlier through the Return.
ProcedureError:
310:        subGlobalErrorHandler(Err, Erl(), "HourlyRates.ToString2", "")
    End Function

End Class

''' <summary>
''' A plain pair of strings, a field name and its type, with no behaviour of its own.
''' </summary>
Public Class cImportField
    Public Name As String
    Public Type As String
End Class

#End Region

#End Region
