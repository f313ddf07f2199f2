' Prepares item field values for writing to SharePoint. GetOutlookFieldValue reads a value from
' dicList by Outlook field name. It reformats valid dates into SharePoint date text, blanks
' invalid dates, and cuts other strings to 250 characters, except HTMLBody and Body.
' AddFieldValuePair gathers values in dicFieldsToUpdate, keyed by SharePoint field name. It skips
' invalid dates, a fixed set of Outlook date fields and custom fields typed "Date/Time", and
' appends later values for a name already present. IsStaticMailFields tells whether a name is one
' of a fixed set of mail fields.
Imports PeldeNor.Core
Imports PeldeNor.Core.SP
Imports Microsoft.SharePoint.Client

Partial Public Class cKB

    '
    ' Name/Value Pair object used to store field values
    '

    '
    '   Key=Outlook field name, Value= Outlook property

    Private Function GetOutlookFieldValue(ByVal strOutlookField As String) As Object
10:     On Error GoTo Error_Handler
20:     Dim objValue As Object = Nothing
40:     If dicList.ContainsKey(strOutlookField) = True Then
50:         objValue = dicList(strOutlookField)
60:         If IsDate(objValue) Then
70:             If IsValidDate(objValue) Then
80:                 objValue = GetSharePointDate(CDate(objValue))
90:             Else
100:                objValue = ""
110:            End If
120:        Else
130:            If strOutlookField <> "HTMLBody" And strOutlookField <> "Body" Then
270:                If IsDateFieldOutlookInternal(strOutlookField) Then
290:                    Dim dte As Date = GetCuluturedDate(objValue)
300:                    If IsValidDate(dte) Then
310:                        objValue = GetSharePointDateFormatFromString(objValue)
320:                    Else
330:                        objValue = ""
340:                    End If
350:                End If

370:                If TypeOf (objValue) Is String Then
380:                    If Len(objValue) > 250 Then
390:                        objValue = Left(objValue, 250)
400:                    End If
410:                End If
                Else
                    ' HTMLBody and Body pass through unchanged, so they are not tested as dates
                    ' and keep their full length beyond the 250 character limit applied to other
                    ' strings.
                    objValue = objValue
420:            End If


430:        End If
440:    End If
450:    Return objValue
' Reached only through On Error, since the normal path returns earlier; after the error is
' reported the function ends without a Return, so the caller receives Nothing.
Error_Handler:
470:    Call subGlobalErrorHandler(Err, Erl(), "cKB.FieldValue", "strOutlookField=" & strOutlookField)
    End Function

    '************************************************************************
    'NAME:              cKB.AddFieldValuePair.
    'DATE CREATED:      14/02/15
    'DESCRIPTION:       Adds field names and values to a collection.
    '***********************************************************************
    Private Sub AddFieldValuePair(ByVal strFieldName As String, ByVal strFieldValue As Object, ByVal OutlookFieldname As String)
10:     Dim objFieldNameValuePair As cNameValuePair
20:     Dim blnAddField As Boolean = True

30:     On Error GoTo Error_Handler

40:     If IsDBNull(strFieldValue) Then
            ' A DBNull value adds nothing and leaves any pair already stored for this field name
            ' unchanged.
            Exit Sub
50:     ElseIf IsDBNull(strFieldName) Then
            Exit Sub
        End If

60:     If TypeOf strFieldValue Is Date Then
70:         blnAddField = IsValidDate(CDate(strFieldValue))
80:     Else

90:         Select Case OutlookFieldname
                'Field included in these cases are dealt with at the time of import as we know the type format of these fields.
                Case "DeferredDeliveryTime",
                     "ReminderTime",
                     "ReceivedTime",
                     "ExpiryTime",
                     "SentOn",
                     "LastModificationTime",
                     "CreationTime",
                     "DueDate",
                     "ResolvedDate",
                     "ResponseDate"
100:                blnAddField = False
150:            Case Else

160:                Dim strOutlookFieldnameBasic As String = ""
170:                strOutlookFieldnameBasic = StripCustomFieldsTag(OutlookFieldname)
180:                If strOutlookFieldnameBasic <> OutlookFieldname Then
                        'Check to see if this is a datetime field.
190:                    If mVariables.objTeamSettings.objCustomFields.dicList.ContainsKey(strOutlookFieldnameBasic) Then
200:                        Dim objCustomField As PeldeNor.TeamIssueTrackerHelper.cCustomField
210:                        objCustomField = mVariables.objTeamSettings.objCustomFields.dicList(strOutlookFieldnameBasic)
220:                        If objCustomField.Type = "Date/Time" Then
230:                            blnAddField = False
240:                        End If
250:                    End If
260:                End If


270:        End Select


        End If

280:    If blnAddField Then
290:        If dicFieldsToUpdate.ContainsKey(strFieldName) Then
300:            objFieldNameValuePair = dicFieldsToUpdate(strFieldName)
310:            If OutlookFieldname <> "" Then
320:                objFieldNameValuePair.FieldValue = objFieldNameValuePair.FieldValue & "<BR><BR><B>" & OutlookFieldname & ":</B> " & strFieldValue
330:            Else
340:                objFieldNameValuePair.FieldValue = objFieldNameValuePair.FieldValue & "<BR><BR>" & strFieldValue
350:            End If

360:        Else  'if object doesnt exist create a new object.
                'create a new instance of a variable as an object
370:            objFieldNameValuePair = New cNameValuePair
                'Create new pair and add it to the collecion
380:            With objFieldNameValuePair
390:                .FieldName = strFieldName
400:                .FieldValue = strFieldValue
410:            End With
                ' Later calls with the same field name take the append branch instead. For
                ' example, if this pair holds "a" and the next call passes Outlook field "CC" with
                ' value "b", the stored value becomes "a<BR><BR><B>CC:</B> b". With an empty
                ' Outlook field name it becomes "a<BR><BR>b".
                dicFieldsToUpdate.Add(strFieldName, objFieldNameValuePair)

420:        End If
430:    End If
440:    Exit Sub
' Errors are reported with an empty context string, so the handler is not told which field failed.
Error_Handler:
450:    Call subGlobalErrorHandler(Err, Erl(), "cKB.AddFieldValuePair", "")
    End Sub

    ''' <summary>
    ''' Returns True only when strField exactly matches one of the ten names in the Select Case; any
    ''' other name, including an empty string, gives False.
    ''' </summary>
    Private Function IsStaticMailFields(ByVal strField As String) As Boolean
10:     On Error GoTo Error_Handler

20:     Dim blnStaticMailField As Boolean = False
30:     Select Case strField
            ' SentOn and ReceivedTime also appear in the date list that AddFieldValuePair always
            ' skips, so they belong to both groups.
            Case "Categories",
                 "ConversationTopic",
                 "BillingInformation",
                 "CompletedBy",
                 "ReplyRecipientNames",
                 "CC",
                 "BCC",
                 "To",
                 "SentOn",
                 "ReceivedTime"
40:             blnStaticMailField = True
110:    End Select

120:    Return blnStaticMailField
' After the error is reported the function ends without a Return, so the caller receives False,
' the Boolean default.
Error_Handler:
140:    Call subGlobalErrorHandler(Err, Erl(), "cKB.IsStaticMailFields", "")
    End Function

End Class
