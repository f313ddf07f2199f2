Imports Microsoft.Office.Interop
Imports Microsoft.SharePoint.Client
''' <summary>
''' Mappings keyed by Outlook field name, so each Outlook field maps to at most one SharePoint
''' column.
''' </summary>
Public Class cMappings

    Public dicList As New Dictionary(Of String, cMapping)

    ''' <summary>
    ''' Returns an empty string for an unmapped field.
    ''' </summary>
    Public Function GetSharePointField(ByVal strOutlookField As String) As String

1:      '2014/02/01

2:      On Error GoTo PROC_ERR

        Dim objMapping As cMapping

3:      If dicList.ContainsKey(strOutlookField) Then

4:          objMapping = dicList.Item(strOutlookField)

5:          GetSharePointField = objMapping.SharePointField

6:      Else

7:          GetSharePointField = ""

8:      End If

PROC_EXIT:
9:      Exit Function

PROC_ERR:
10:     subGlobalErrorHandler(Err, Erl, "Mappings.GetSharePointField", "")
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' Scans mappings in dictionary order and returns the first matching Outlook field. ID and
    ''' Author stop at the first entry, while Created and Modified keep scanning, so a later mapping
    ''' to that column wins. With no mappings the result is Nothing.
    ''' </summary>
    Public Function GetOutlookField(ByVal strSharePointField As String) As String

1:      '2014/02/01

2:      On Error GoTo PROC_ERR

        Dim objMapping As cMapping

3:      For Each objMapping In dicList.Values
4:          If objMapping.SharePointField = strSharePointField Then
5:              GetOutlookField = objMapping.OutlookField
6:              Exit For
7:          ElseIf strSharePointField = "ID" Then
8:              GetOutlookField = "ID"
9:              Exit For
10:         ElseIf strSharePointField = "Created" Then
11:             GetOutlookField = "Created"
12:         ElseIf strSharePointField = "Modified" Then
13:             GetOutlookField = "Modified"
14:         ElseIf strSharePointField = "Author" Then
15:             GetOutlookField = "Author"
16:             Exit For
17:         End If
18:     Next

PROC_EXIT:
19:     Exit Function

PROC_ERR:
20:     subGlobalErrorHandler(Err, Erl, "Mappings.GetOutlookField", "")
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' Writes each mapping as encoded Outlook field, semicolon, encoded SharePoint field, with
    ''' records joined by colons, e.g. A;B:C;D. FromString splits on the same characters, so encoded
    ''' values must not contain them.
    ''' </summary>
    Public Function ToStringText() As String

1:      '2014/02/01

3:      Dim strRecord As String = ""
4:      Dim strReturn As String = ""
        Dim objMapping As cMapping
        Dim objTempMapping As cMapping

5:      On Error GoTo PROC_ERR

6:      If dicList.Count > 0 Then

7:          For Each objMapping In dicList.Values

8:              If Not objMapping Is Nothing Then

                    With objMapping

9:                      objTempMapping = objMapping

10:                     strRecord = EncodeValue(objTempMapping.OutlookField) & ";"
11:                     strRecord = strRecord & EncodeValue(objTempMapping.SharePointField)

12:                     objTempMapping = Nothing

                        If strReturn <> "" Then
13:                         strReturn = strReturn & ":" & strRecord
14:                     Else
15:                         strReturn = strRecord
16:                     End If

17:                 End With

18:             End If

            Next

19:     End If

PROC_EXIT:
20:     ToStringText = strReturn
21:     objMapping = Nothing
22:     Exit Function

PROC_ERR:
23:     subGlobalErrorHandler(Err, Erl, "Mappings.ToStringText", "")
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' Always replaces the list, so blank input clears all mappings. Records with fewer than two
    ''' parts are skipped, and parts after the second are ignored.
    ''' </summary>
    Public Sub FromString(ByVal strFieldMappings As String)

10:     '2014/02/01

20:     ' mapping is done as outlook:sharepoint

30:     '10/03/2014

50:     On Error GoTo PROC_ERR

        Dim objRecordList As Object
        Dim objRecord As Object
        Dim objRecordDetails As Object
        Dim lngRecordOrder As Long = 0
        Dim objMapping As cMapping

60:     dicList = New Dictionary(Of String, cMapping)


70:     If Trim(strFieldMappings) = "" Then

            Exit Sub

80:     Else

90:         objRecordList = Split(strFieldMappings, ":")

110:        For Each objRecord In objRecordList

120:            lngRecordOrder = lngRecordOrder + 1

130:            objRecordDetails = Split(objRecord, ";")

140:            If UBound(objRecordDetails) > 0 Then

150:                objMapping = New cMapping

160:                With objMapping

170:                    .OutlookField = DecodeValue(fncNZ(objRecordDetails(0), VariantType.Char))
180:                    .SharePointField = DecodeValue(fncNZ(objRecordDetails(1), VariantType.Char))
190:                End With

                    ' Blank Outlook fields are skipped, and for duplicates the first record wins.
                    If objMapping.OutlookField <> "" Then
200:                    If Not dicList.ContainsKey(objMapping.OutlookField) Then
210:                        dicList.Add(objMapping.OutlookField, objMapping)
220:                    End If
230:                End If

240:            End If

250:        Next

        End If

PROC_EXIT:
260:    objMapping = Nothing
270:    Exit Sub

PROC_ERR:
280:    subGlobalErrorHandler(Err, Erl, "Mappings.FromSP", "Count=" & CStr(strFieldMappings))
        Resume PROC_EXIT

    End Sub

End Class
