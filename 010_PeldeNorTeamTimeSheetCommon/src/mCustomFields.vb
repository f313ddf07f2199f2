Imports FarPoint.Win.Spread.CellType
Imports Microsoft.Office.Interop

Public Module mCustomFields

    Public Const CONST_DATE_TIME_TYPE As String = "Date/Time"
    Public Const CONST_CURRENCY_TYPE As String = "Currency"
    Public Const CONST_NUMBER_TYPE As String = "Numeric"
    Public Const CONST_TEXT_TYPE As String = "Text"
    Public Const CONST_YES_NO_TYPE As String = "Yes/No"
    Public Const CONST_NOTE_TYPE As String = "Note"

    Public Sub SaveCustomFieldsToFolder(ByRef objItem As Object)
10:         On Error GoTo L0

20:         Dim objOLUserProperty As Outlook.UserProperty = Nothing

30:         If Not objItem Is Nothing Then
50:             For Each objCustomField As cCustomField In mGlobalVariables.objMySettings.objCustomFields.dicList.Values
60:                 If Trim(objCustomField.Name) <> "" Then
70:                     On Error Resume Next
80:                     objOLUserProperty = objItem.UserProperties.Add(Trim(objCustomField.Name), GetOutlookDataTypeFromString(objCustomField.Type), True)
90:                     Err.Clear()
100:                End If
110:            Next

130:            For Each objCustomList As cCustomList In mGlobalVariables.objMySettings.objCustomLists.DicList.Values
140:                If Trim(objCustomList.Name) <> "" Then
150:                    On Error Resume Next
160:                    objOLUserProperty = objItem.UserProperties.Add(Trim(objCustomList.Name), Outlook.OlUserPropertyType.olText, True)
170:                    Err.Clear()

180:                End If
190:            Next

200:        End If

210:        Exit Sub
L0:
220:        subGlobalErrorHandler(Err, Erl(), "ucMyFields.SaveCustomFieldsToTHOFolders", "")

    End Sub

    Private Function GetOutlookDataTypeFromString(ByVal strDataType As String) As Outlook.OlUserPropertyType
10:         On Error GoTo L0

20:         Dim olFieldType As Outlook.OlUserPropertyType = Outlook.OlUserPropertyType.olText
30:         Select Case strDataType
            Case CONST_TEXT_TYPE, CONST_NOTE_TYPE
40:                 olFieldType = Outlook.OlUserPropertyType.olText
50:             Case CONST_CURRENCY_TYPE
60:                 olFieldType = Outlook.OlUserPropertyType.olCurrency
70:             Case CONST_DATE_TIME_TYPE
80:                 olFieldType = Outlook.OlUserPropertyType.olDateTime
90:             Case CONST_NUMBER_TYPE
100:                olFieldType = Outlook.OlUserPropertyType.olNumber
110:            Case CONST_YES_NO_TYPE
120:                olFieldType = Outlook.OlUserPropertyType.olYesNo
130:        End Select

140:        GetOutlookDataTypeFromString = olFieldType

150:        Exit Function
L0:
160:        subGlobalErrorHandler(Err, Erl(), "ucMyFields.GetOutlookDataTypeFromString", "")
    End Function

    Public Function GetCellTypeFromCustomField(ByVal strType As String)
10:         On Error Resume Next

30:         Select Case strType
            Case CONST_CURRENCY_TYPE
40:                 GetCellTypeFromCustomField = New CurrencyCellType
50:             Case CONST_DATE_TIME_TYPE
60:                 GetCellTypeFromCustomField = New DateTimeCellType
70:                 GetCellTypeFromCustomField.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
80:                 GetCellTypeFromCustomField.DateTimeFormat = DateTimeFormat.ShortDate
90:             Case CONST_NUMBER_TYPE
100:                GetCellTypeFromCustomField = New NumberCellType
110:            Case CONST_TEXT_TYPE
120:                GetCellTypeFromCustomField = New TextCellType
130:            Case CONST_YES_NO_TYPE
140:                GetCellTypeFromCustomField = New CheckBoxCellType
150:            Case CONST_NOTE_TYPE
160:                GetCellTypeFromCustomField = New RichTextCellType
170:            Case Else
180:                GetCellTypeFromCustomField = New TextCellType
190:        End Select
200:    End Function

End Module
