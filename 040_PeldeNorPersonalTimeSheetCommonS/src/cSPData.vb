' Converts the field values of a SharePoint list item into a dictionary keyed by Outlook field
' names, with each value turned into display text. FromSharePointListItem picks the appointment or
' task mapping by the global blnAppointmentMode flag and passes each mapped value through
' FormatFieldValue. GetValue reads from the same public dicList, so it returns empty strings until
' an item has been loaded.
Imports cValueVersion = System.Collections.Generic.Dictionary(Of String, Object)

Imports System.Collections.Generic
Imports Microsoft.SharePoint.Client

#Region "Classes"

Public Class cSPData
    ''' <summary>
    ''' Holds formatted text keyed by Outlook field name; each FromSharePointListItem call replaces
    ''' it with a new empty dictionary, so values from different items never mix.
    ''' </summary>
    Public dicList As New Dictionary(Of String, Object)


    ''' <summary>
    ''' Fields whose mapping gives an empty Outlook name are skipped. Because Add is used, two
    ''' SharePoint fields mapped to the same Outlook name make Add raise; the handler then runs and
    ''' the function returns Nothing, with dicList keeping only the fields added so far.
    ''' </summary>
    Public Function FromSharePointListItem(objItem As ListItem)
        'Build a cSPData from a SharePoint list item
        'Returns - the dictionary of Outlook fields and their values.
        '******************************************************************************
        ' Code follows
40:         On Error GoTo ErrorHandler

50:         dicList = New Dictionary(Of String, Object)

        Dim dicOriginal As Dictionary(Of String, Object)
        Dim strField As String
        Dim strOutlookField As String

60:         dicOriginal = objItem.FieldValues
        With dicOriginal
70:             If .Count > 0 Then
100:                For Each strField In .Keys
110:                    If blnAppointmentMode Then
120:                        strOutlookField = objMySettings.MappingAppointments.GetOutlookField(strField)
130:                    Else
140:                        strOutlookField = objMySettings.MappingTasks.GetOutlookField(strField)
150:                    End If

160:                    If strOutlookField <> "" Then
170:                        dicList.Add(strOutlookField, Me.FormatFieldValue(strOutlookField, .Item(strField)))

180:                    End If
190:                Next
200:            End If
        End With

210:        Return dicList

ErrorHandler:
230:        Call subGlobalErrorHandler(Err, Erl(), "cSPData.FromSharePointXML", "")
        Exit Function

    End Function

    ''' <summary>
    ''' Chooses the formatting by Outlook field name, and names not listed are looked up as custom
    ''' fields after removing the CF_ prefix. A branch that assigns nothing, such as an invalid date
    ''' or a custom field whose Name differs from its key, returns an empty string.
    ''' </summary>
    Private Function FormatFieldValue(OutlookField As String, strText As Object) As String
10:         On Error GoTo ErrorHandler

20:         Dim strValue As String = ""

30:         Select Case OutlookField
            ' Duration and BillableHours are treated as minutes: unless the settings show minutes,
            ' the value is divided by 60 to one decimal, so 90 becomes 1.5. If that conversion
            ' fails, the formatted minute value is kept.
            Case "TotalCost", "Rate"
40:                 strValue = GetFormattedNumberCurrency(strText)
50:             Case "Duration", "BillableHours"
60:                 strValue = GetFormattedNumberCurrency(strText)
70:                 If objMySettings.intShowDurationIn <> DurationCountMode.Minutes Then
80:                     On Error Resume Next
90:                     strValue = FormatNumber(CDbl(strValue) / 60, 1)
100:                    Err.Clear()
110:                End If

120:            Case "ActualWork", "TotalWork", "PercentComplete"
130:                If IsNumeric(strText) Then
140:                    On Error Resume Next
150:                    strValue = FormatNumber(CLng(strText), 0)
160:                    If Err.Number <> 0 Then
170:                        strValue = strText
180:                    End If
190:                Else
200:                    strValue = "0"

210:                End If
220:            Case "CreationTime", "StartDate", "EndDate", "LastModificationTime", "ReplyTime", "DateCompleted", "DueDate", "Created", "ReportedDate"
230:                Dim vDate As Date

240:                vDate = GetCuluturedDate(CStr(strText))
250:                If IsValidDate(vDate) Then
260:                    strValue = vDate
270:                Else
                    ' An invalid date leaves strValue as the empty string it started with.
                    Exit Select
                End If

            Case "Author"
                ' The value is read late-bound, so it must expose LookupValue, as a SharePoint
                ' user or lookup value does; anything else raises and goes to the handler.
                strValue = strText.LookupValue

280:            Case Else
290:                Dim strFieldName As String = ""
300:                strFieldName = Replace(OutlookField, "CF_", "")
310:                If objMySettings.objCustomFields.dicList.ContainsKey(strFieldName) Then
320:                    Dim objCustomField As cCustomField
330:                    On Error Resume Next
340:                    objCustomField = objMySettings.objCustomFields.dicList.Item(strFieldName)
350:                    Err.Clear()
360:                    On Error GoTo ErrorHandler
370:                    If objCustomField IsNot Nothing Then
380:                        If objCustomField.Name = strFieldName Then
390:                            Select Case objCustomField.Type
                                ' For Yes/No, only numeric input is converted: 0 gives False and
                                ' any other number True, while text falls back to False. Types not
                                ' listed pass the raw value through.
                                Case "Currency", "Numeric"
400:                                    strValue = GetFormattedNumberCurrency(CStr(strText))
410:                                Case "Date/Time"
420:                                    Dim vDate As Date
430:                                    vDate = GetCuluturedDate(CStr(strText))
440:                                    If IsValidDate(vDate) Then
450:                                        strValue = vDate
460:                                    End If
470:                                Case "Yes/No"
480:                                    If IsNumeric(strText) Then
490:                                        strValue = CBool(strText)
500:                                    Else
510:                                        strValue = "False"
520:                                    End If
530:                                Case Else
540:                                    strValue = strText
550:                            End Select

560:                        End If
570:                    Else
580:                        strValue = strText
590:                    End If
600:                Else
610:                    strValue = strText
620:                End If

630:        End Select

640:        Return strValue

' The result is never assigned on this path, so the caller gets Nothing rather than an empty
' string.
ErrorHandler:
660:        Call subGlobalErrorHandler(Err, Erl(), "cSPData.FormatFieldValue", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Both an unmapped field and a stored DBNull give an empty string, so callers cannot tell them
    ''' apart.
    ''' </summary>
    Public Function GetValue(strOutlookField As String) As String
        'find a value of an Outlook field
        '******************************************************************************
        ' Code follows
10:         On Error GoTo ErrorHandler
20:         If dicList.ContainsKey(strOutlookField) Then
30:             If IsDBNull(dicList(strOutlookField)) Then
40:                 GetValue = ""
50:             Else
60:                 GetValue = dicList(strOutlookField)
70:             End If
80:         Else
90:             GetValue = ""
100:        End If
110:        Exit Function
ErrorHandler:
120:        Call subGlobalErrorHandler(Err, Erl(), "cSPData.GetValue", "")
        Exit Function
    End Function

End Class

#End Region
