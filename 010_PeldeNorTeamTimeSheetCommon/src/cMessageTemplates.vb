Option Strict Off
Option Explicit On

''' <summary>
''' One template. ToText and FromString must agree on field order and separators, and the list class
''' joins these records with ":".
''' </summary>
Public Class cMessageTemplate
    Public ID As Long
    Public NotificationName As String
    ''' <summary>
    ''' Untyped, so it holds whatever fNZ or the caller supplies. SetValue always stores a String
    ''' here.
    ''' </summary>
    Public NotificationValue
    ''' <summary>
    ''' Zero means off. A load from text stores -1 for on.
    ''' </summary>
    Public Enabled As Integer

    Public Sub FromRecordset(ByRef adrRS As DataRow)

        ' The numbered labels feed Erl, which subGlobalErrorHandler receives with the routine name
        ' to locate the failing step. Renumbering changes what error reports show.
        On Error GoTo PROC_ERR

100:    ID = adrRS("ID")
110:    NotificationName = fNZ(adrRS("NotificationName"), VariantType.Char, False)
120:    NotificationValue = fNZ(adrRS("NotificationValue"), VariantType.Char, False)
130:    Enabled = fNZ(adrRS("Enabled"), VariantType.Integer, False)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "MessageTemplate.FromRecordset", "")
    End Sub

    Public Sub FromString(strRecord As String)
        Dim vntSplit
        vntSplit = Split(strRecord, ";")
        ' The record must hold at least three fields split by ";". Fewer fields raise an error,
        ' and since this sub has no handler the error goes to the caller.
        NotificationName = DecodeValue(vntSplit(0))
        NotificationValue = DecodeValue(vntSplit(1))
        ' CBool turns any nonzero text into True, and storing that in an Integer gives -1. So a
        ' saved "1" reads back as -1, while "0" reads back as 0.
        Enabled = CBool(vntSplit(2))
    End Sub

    ''' <summary>
    ''' This writes the format that FromString reads: encoded name ";" encoded value ";" Enabled.
    ''' EncodeValue here and DecodeValue there must stay paired.
    ''' </summary>
    Public Function ToText() As String

10:     '************************************************************************************************
20:     'Description:   Convert this record to a string pair
30:     'Parameters:    none
40:     'Returns:       string
50:     'Assumptions:   none
60:     'Change-Control:Date----Engineer----Reason for Change
70:     '               20020813    Written to handle shortLists
80:     '************************************************************************************************
90:     On Error GoTo PROC_ERR
100:
110:    Dim strTemp As String

120:    strTemp = EncodeValue(NotificationName) & ";"
130:    strTemp = strTemp & EncodeValue(NotificationValue) & ";"
140:    strTemp = strTemp & Enabled

150:    ToText = strTemp

PROC_EXIT:
        Exit Function

PROC_ERR:
160:    Call subGlobalErrorHandler(Err, Erl, "cMessageTemplate.ToText", "")
End Function
End Class

Public Class cMessageTemplates

    ''' <summary>
    ''' Keyed by stored NotificationName with the default comparer, so lookups are case-sensitive
    ''' and each name appears once.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cMessageTemplate)

    ''' <summary>
    ''' Always replaces the whole list. A missing table leaves it empty, and when names repeat the
    ''' first row wins.
    ''' </summary>
    Public Sub FromRecordset(ByRef adrRS As DataTable)

10:     '************************************************************************************************
20:     'Description:   Load the Object list
30:     'Parameters:    Datatable to load from
40:     'Assumptions:   none
50:     'Change-Control:Date----Engineer----Reason for Change
60:     '               9/10/2013
70:     '************************************************************************************************

        On Error GoTo PROC_ERR

        Dim objREC As cMessageTemplate

100:    dicList = New Dictionary(Of String, cMessageTemplate)
110:    If adrRS IsNot Nothing Then
120:        For Each adrROW As DataRow In adrRS.Rows

130:            objREC = New cMessageTemplate
140:            objREC.FromRecordset(adrROW)
150:            If Not (dicList.ContainsKey(objREC.NotificationName)) Then
160:                dicList.Add(objREC.NotificationName, objREC)
170:            End If

180:        Next
190:    End If

PROC_EXIT:
200:    Exit Sub

PROC_ERR:
210:    Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.FromRecordset", "")
    End Sub

    ''' <summary>
    ''' Writes the list back to the table. Rows are matched by NotificationName, and the row ID
    ''' comes from a fresh snapshot of the table. The database update runs only when a row was
    ''' added, changed or deleted.
    ''' </summary>
    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object)

10:     '************************************************************************************************
20:     'Description:   Save to Persistent Storage
30:     'Parameters:    data adapter and recordset
40:     'Returns:       nothing
50:     'Assumptions:   none
60:     'Change-Control:Date----Engineer----Reason for Change
70:     '               20020813    Written to handle this structure
80:     '************************************************************************************************

        Dim objREC As cMessageTemplate
        Dim objExistingRec As cMessageTemplate
        Dim objOtherRec As cMessageTemplates
        Dim adrCurrentRecord As DataRow = Nothing
        Dim adrSearchRecords() As DataRow = Nothing
        Dim blnSomethingDeleted As Boolean = False
        Dim blnSomethingChanged As Boolean = False
        Dim blnNewRecord As Boolean = False

100:    On Error GoTo PROC_ERR

110:    objOtherRec = New cMessageTemplates
120:    objOtherRec.FromRecordset(adrRS)

        ' A name not yet in the table gets a new row, opened with BeginEdit. Only
        ' NotificationValue and Enabled are compared and copied for existing rows, so ID and name
        ' stay as stored.
        For Each objREC In dicList.Values
130:        blnNewRecord = False
140:        If (objOtherRec.dicList.ContainsKey(objREC.NotificationName)) Then
150:            objExistingRec = objOtherRec.dicList(objREC.NotificationName)
160:            adrSearchRecords = adrRS.Select("ID = " & objExistingRec.ID)
170:            If adrSearchRecords IsNot Nothing Then
180:                adrCurrentRecord = adrSearchRecords(0)
190:            End If
200:        Else
210:            'If record is not in adrRS -  then add
220:            blnNewRecord = True
230:            adrCurrentRecord = adrRS.Rows.Add
240:            adrCurrentRecord.BeginEdit()
250:            adrCurrentRecord("NotificationName") = objREC.NotificationName
260:            blnSomethingChanged = True
270:        End If

280:        If adrCurrentRecord IsNot Nothing Then
290:            If fncCompareFields(adrCurrentRecord, "NotificationValue", objREC.NotificationValue) Then
300:                blnSomethingChanged = True
310:                adrCurrentRecord("NotificationValue") = objREC.NotificationValue
320:            End If
330:            If fncCompareFields(adrCurrentRecord, "Enabled", objREC.Enabled) Then
340:                blnSomethingChanged = True
350:                adrCurrentRecord("Enabled") = objREC.Enabled
360:            End If
370:            If (blnSomethingChanged) Then
380:                If blnNewRecord Then
390:                    adrCurrentRecord.EndEdit()
400:                End If
410:            End If
420:        End If

430:    Next

440:    If (adrRS IsNot Nothing) Then

450:        If (adrRS.Rows.Count > dicList.Count) Then
460:            For Each objExistingRec In objOtherRec.dicList.Values
470:                If Not (dicList.ContainsKey(objExistingRec.NotificationName)) Then
480:                    adrSearchRecords = adrRS.Select("ID = " & objExistingRec.ID)
490:                    If adrSearchRecords IsNot Nothing Then
500:                        blnSomethingDeleted = True
510:                        For Each adrCurrentRecord In adrSearchRecords
520:                            adrCurrentRecord.Delete()
530:                        Next
540:                    End If
550:                End If
560:            Next
570:        End If

580:        If (blnSomethingChanged Or blnSomethingDeleted) Then
590:            fncUpdateDataInDBTable(adrRS, da, "cMessageTemplates", 0)
600:        End If

630:    End If

        objExistingRec = Nothing
        objOtherRec = Nothing
        objREC = Nothing
PROC_EXIT:
640:    Exit Sub

PROC_ERR:
650:    Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.ToRecordSet", "")
    End Sub

    ''' <summary>
    ''' Returns the stored Enabled value as is, which may be -1 after a text load. A name not in the
    ''' list returns 0.
    ''' </summary>
    Public Function IsChecked(TemplateDisplayName As String) As Integer
10:     '************************************************************************************************
20:     'Description:   Return whether the given template is checked
30:     'Parameters:    Template Nam from string array used by control
40:     'Returns:       True or False
50:     'Assumptions:   none
60:     'Change-Control:Date----Engineer----Reason for Change
70:     '               20020807    Written to handle this structure
80:     '************************************************************************************************

90:     Dim strTemplate As String

100:    On Error GoTo PROC_ERR

        'Convert the TemplateDisplay Name to the Template DBName
110:    strTemplate = ConvertDisplayNameToDBName(TemplateDisplayName)

        Dim objREC As cMessageTemplate
120:    If (dicList.ContainsKey(strTemplate)) Then
130:        On Error Resume Next
140:        objREC = dicList(strTemplate)
150:        Err.Clear()
160:        If (objREC IsNot Nothing) Then
170:            IsChecked = objREC.Enabled
180:        End If
190:    Else
200:        IsChecked = 0
210:    End If

PROC_EXIT:
        objREC = Nothing
220:    Exit Function

PROC_ERR:
230:    Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.IsChecked", "")
    End Function

    ''' <summary>
    ''' A name not in the list returns a single space, not an empty string. Callers testing for ""
    ''' will not see a missing template.
    ''' </summary>
    Public Function GetValue(TemplateDisplayName As String)
10:     '************************************************************************************************
30:     'Parameters:    Template Nam from string array used by control
50:     'Assumptions:   none
60:     'Change-Control:Date----Engineer----Reason for Change
70:     '               20020807    Written to handle this structure
80:     '************************************************************************************************

90:     Dim strTemplate As String

100:    On Error GoTo PROC_ERR

        'Convert the TemplateDisplay Name to the Template DBName
110:    strTemplate = ConvertDisplayNameToDBName(TemplateDisplayName)

        Dim objREC As cMessageTemplate
120:    If (dicList.ContainsKey(strTemplate)) Then
130:        On Error Resume Next
140:        objREC = dicList(strTemplate)
150:        Err.Clear()
160:        On Error GoTo PROC_ERR
170:        If (objREC IsNot Nothing) Then
180:            GetValue = objREC.NotificationValue
190:        End If
200:    Else
210:        GetValue = " "
220:    End If

PROC_EXIT:
        objREC = Nothing
230:    Exit Function

PROC_ERR:
240:    Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.GetValue", "")
    End Function

    ''' <summary>
    ''' An unknown name only shows a message box and changes nothing. SetValue, by contrast, adds
    ''' the template.
    ''' </summary>
    Public Sub SetNotificaionEnabledValue(ByVal TemplateDisplayName As String, intEnabled As Integer)
        On Error GoTo PROC_ERR
        Dim strDBName As String
        strDBName = ConvertDisplayNameToDBName(TemplateDisplayName)
        If (dicList.ContainsKey(strDBName)) Then
            dicList(strDBName).Enabled = intEnabled
        Else
            MsgBox("DBTemplateName=" & strDBName)

        End If
PROC_EXIT:
        Exit Sub

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.SetNotificaionEnabledValue", "")
    End Sub


    ''' <summary>
    ''' A name not yet in the list is added with ID 0 and Enabled 0. An existing template keeps its
    ''' ID and Enabled and gets only the new value.
    ''' </summary>
    Public Sub SetValue(TemplateDisplayName As String, Value As String)
10:     '************************************************************************************************
30:     'Parameters:    Template Nam from string array used by control
50:     'Assumptions:   none
60:     'Change-Control:Date----Engineer----Reason for Change
70:     '               20020807    Written to handle this structure
80:     '************************************************************************************************
90:     Dim strTemplate As String

100:    On Error GoTo PROC_ERR

        'Convert the TemplateDisplay Name to the Template DBName
110:    strTemplate = ConvertDisplayNameToDBName(TemplateDisplayName)

        Dim objREC As cMessageTemplate

120:    objREC = New cMessageTemplate

130:    objREC.NotificationName = strTemplate
140:    objREC.NotificationValue = Value
150:    If (dicList.ContainsKey(strTemplate)) Then
160:        dicList(strTemplate).NotificationValue = Value
170:    Else
180:        dicList.Add(strTemplate, objREC)
190:    End If

PROC_EXIT:
200:    objREC = Nothing
210:    Exit Sub

PROC_ERR:
220:    Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.SetValue", "")
    End Sub

    ''' <summary>
    ''' The four display names in TTO_MESSAGETEMPLATE_DISPLAY map to fixed stored names, so their
    ''' order in that array decides the mapping. Any other text passes through unchanged, so callers
    ''' may also pass a stored name directly.
    ''' </summary>
    Private Function ConvertDisplayNameToDBName(TemplateDisplayName As String) As String

10:     '************************************************************************************************
20:     'Description:   Convert theTemplate Name string array used by control to a template DB name
30:     'Parameters:    ta display name
40:     'Returns:       Template DB Name
50:     'Assumptions:   none
60:     'Change-Control:Date----Engineer----Reason for Change
70:     '               20020807    Written to handle this structure
90:     '************************************************************************************************

100:    On Error GoTo PROC_ERR

        Dim strTemplate As String

        Select Case TemplateDisplayName
            Case TTO_MESSAGETEMPLATE_DISPLAY(0)
160:            strTemplate = "tpoNotifyManagerWhenMemberReports"
180:        Case TTO_MESSAGETEMPLATE_DISPLAY(1)
190:            strTemplate = "tpoNotifyManagerWhenReportIsWithdrawn"
210:        Case TTO_MESSAGETEMPLATE_DISPLAY(2)
220:            strTemplate = "tpoNotifyManagerWhenMemberUpdates"
260:        Case TTO_MESSAGETEMPLATE_DISPLAY(3)
270:            strTemplate = "tpoPrintTemplate"
290:        Case Else
300:            strTemplate = TemplateDisplayName
310:    End Select

320:    ConvertDisplayNameToDBName = strTemplate

PROC_EXIT:
        Exit Function

PROC_ERR:
330:    Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.ConvertDisplayNameToDBName", "")
    End Function

    ''' <summary>
    ''' Always clears the list first, so blank or whitespace-only text gives an empty list. Records
    ''' split on ":", and when names repeat the first record wins.
    ''' </summary>
    Public Sub FromString(strData As String)
10:     '************************************************************************************************
20:     'Description:   VRM 1.3 - Load the Object list
40:     'Assumptions:   none
50:     'Change-Control:Date----Engineer----Reason for Change
60:     '               9/10/2013
80:     '************************************************************************************************

100:    On Error GoTo PROC_ERR

        Dim objREC As cMessageTemplate
        Dim objTmpList, obj
        Dim lngRecordCount As Long
        lngRecordCount = 0

110:    dicList = New Dictionary(Of String, cMessageTemplate)
120:    If Trim(strData) = "" Then Exit Sub
130:    objTmpList = Split(strData, ":")

140:    For Each obj In objTmpList
150:        lngRecordCount = lngRecordCount + 1

160:        objREC = New cMessageTemplate
170:        objREC.FromString(CStr(obj))
180:        If Not (dicList.ContainsKey(objREC.NotificationName)) Then
190:            dicList.Add(objREC.NotificationName, objREC)
200:        End If
210:    Next

220:    objREC = Nothing
230:    Exit Sub

PROC_ERR:
240:    Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.FromString", "")
    End Sub

    ''' <summary>
    ''' Records are joined by ":" with no leading or trailing separator. An empty list gives "", and
    ''' Nothing entries are skipped. Record order follows the dictionary's enumeration order.
    ''' </summary>
    Public Function ToText() As String

        Dim objREC As cMessageTemplate
        Dim strREC As String
        Dim strResult As String = ""

80:     On Error GoTo PROC_ERR

90:     If dicList.Count > 0 Then
100:        For Each objREC In dicList.Values

110:            If Not (objREC Is Nothing) Then
120:                strREC = objREC.ToText
130:                If strResult <> "" Then
140:                   strResult = strResult & ":" & strREC
150:                Else
160:                    strResult = strREC
170:                End If
180:            End If
190:        Next
200:    End If

        ToText = strResult

PROC_EXIT:
        objREC = Nothing
210:    Exit Function

PROC_ERR:
220:    Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.ToText", "")
    End Function

End Class
