' Converts one SharePoint list item into a dictionary keyed by Outlook field names, then copies
' those values into a DataRow. FromSharePointListItem fills the shared dicList. It picks the
' appointment or task mapping from a global flag and formats each value through FormatFieldValue.
' ToRS must run afterwards: it reads dicList through a second set of mappings to choose target
' columns and convert types. Errors in each routine go to the global error handler.
Imports Microsoft.SharePoint.Client
Imports System.Data
Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.mDBCode
Imports PeldeNor.TeamTimeSheetCommonSP.mFileHandling

Public Class cData
    ''' <summary>
    ''' Outlook field name to formatted value. Each FromSharePointListItem call replaces it, and
    ''' ToRS reads it.
    ''' </summary>
    Public dicList As New Dictionary(Of String, Object)
    ''' <summary>
    ''' Returns dicList, or Nothing when an error reaches the handler. SharePoint fields whose
    ''' mapped Outlook name is empty are skipped.
    ''' </summary>
    Public Function FromSharePointListItem(ByVal objItem As ListItem)
        On Error GoTo L0

        dicList = New Dictionary(Of String, Object)

        Dim objFields As Dictionary(Of String, Object) = objItem.FieldValues

        If objFields.Count > 0 Then

            Dim field As String
            Dim outlkField As String
            For Each field In objFields.Keys

                If mGlobalVariables.blnAppointmentMode Then
                    outlkField = mGlobalVariables.objGlobalSettings.MappingAppointments.GetOutlookField(field)
                Else
                    outlkField = mGlobalVariables.objGlobalSettings.MappingTasks.GetOutlookField(field)
                End If

                If outlkField <> "" Then

                    ' Add raises on a duplicate key. Two SharePoint fields mapped to one Outlook
                    ' name therefore send control to the handler with dicList only partly filled.
                    dicList.Add(outlkField, FormatFieldValue(outlkField, objFields.Item(field)))

                End If
            Next
        End If

        Return dicList

L0:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cData.FromSharePointListItem", "")

    End Function

    ''' <summary>
    ''' Cost, work and date fields become display values. Any other value passes through unchanged,
    ''' so objects such as the Author lookup reach ToRS intact.
    ''' </summary>
    Private Function FormatFieldValue(OutlookField As String, strText As Object)
        On Error GoTo L20
        FormatFieldValue = ""

        Select Case OutlookField

            Case "TotalCost", "Rate"
                If IsNumeric(strText) Then
                    ' Resume Next stays active for the rest of the function, so a failed
                    ' conversion keeps the raw value instead of reaching the handler. For example,
                    ' 12.3 becomes "12.30" and "abc" becomes "0.00".
                    On Error Resume Next
                    FormatFieldValue = FormatNumber(CDec(strText), 2)
                    If Err.Number <> 0 Then FormatFieldValue = strText
                Else
                    FormatFieldValue = "0.00"
                End If

            Case "ActualWork", "TotalWork", "Duration", "PercentComplete"
                If IsNumeric(strText) Then
                    On Error Resume Next
                    ' CLng rounds before formatting, so 90.4 becomes "90"; non-numeric input gives
                    ' "0".
                    FormatFieldValue = FormatNumber(CLng(strText), 0)
                    If Err.Number <> 0 Then FormatFieldValue = strText
                Else
                    FormatFieldValue = "0"
                End If

            Case "CreationTime", "StartDate", "EndDate", "LastModificationTime", "ReplyTime", "DateCompleted", "DueDate", "Created"

                Dim dtValue As Date
                dtValue = GetCuluturedDate(CStr(strText))

                ' A rejected date leaves the result at its initial empty string.
                If IsValidDate(dtValue) Then
                    FormatFieldValue = dtValue
                End If

            Case Else
                FormatFieldValue = strText
        End Select

        Exit Function
L20:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cData.FormatFieldValue", "")
    End Function
    ''' <summary>
    ''' objRowNew refers to the caller's DataRow, so writes land in that row and clearing objRowNew
    ''' at the end leaves the row intact. With no mappings nothing is written, including
    ''' ReportedDate, ReportedBy and ID.
    ''' </summary>
    Public Sub ToRS(ByRef objRow As DataRow, objMappings As cMappings)
        On Error GoTo L1

        Dim objMapping As cMapping
        Dim varItem
        Dim strCFName As String = ""

        Dim objNewCFDB As cCustomField
        Dim dtValue As Date
        Dim objRowNew As DataRow = objRow

        If objMappings.dicList.Count > 0 Then
            For Each objMapping In objMappings.dicList.Values

                If dicList.ContainsKey(objMapping.OutlookField) Then

                    varItem = dicList.Item(objMapping.OutlookField)

                    If Not IsDBNull(varItem) Then

                        ' Converts the value to the column's type. Single, Object and Error types
                        ' keep the value as stored.
                        Select Case GetDBType(objMapping.OutlookField)

                            Case VariantType.Single, VariantType.Object, VariantType.Error

                            Case VariantType.String, VariantType.Char
                                varItem = CStr(varItem)

                            Case VariantType.Boolean
                                varItem = CBool(varItem)

                            Case VariantType.Currency
                                varItem = CDbl(varItem)

                            Case VariantType.Date
                                varItem = GetCuluturedDate(CStr(varItem))

                            Case VariantType.Long
                                varItem = CLng(varItem)

                            Case VariantType.Integer
                                varItem = CInt(varItem)

                            Case VariantType.Double
                                varItem = CDbl(varItem)

                        End Select
                    Else

                        ' DBNull becomes a per-type default: a single space for text and zero for
                        ' numbers and Boolean. For Date it becomes the never-assigned dtValue,
                        ' which is Date.MinValue.
                        Select Case GetDBType(objMapping.OutlookField)

                            Case VariantType.String, VariantType.Char
                                varItem = " "

                            Case VariantType.Boolean
                                varItem = CInt(0)

                            Case VariantType.Currency
                                varItem = CDbl("0")

                            Case VariantType.Date
                                varItem = dtValue

                            Case VariantType.Integer, VariantType.Long
                                varItem = 0

                            Case VariantType.Double
                                varItem = CInt(0)

                            Case VariantType.Single, VariantType.Object, VariantType.Error

                        End Select

                    End If

                    ' List custom fields ("CL_") and other custom fields ("CF_") go to
                    ' custom-field columns, and Replace removes every occurrence of the prefix.
                    ' "CF_" fields are written only when defined in the global settings and not of
                    ' type "Note".
                    If IsCustomFieldList(objMapping.OutlookField) Then
                        strCFName = Replace(objMapping.OutlookField, "CL_", "")
                        objRowNew(GetSQLFriendlyCustomField(strCFName)) = varItem

                    ElseIf IsCustomFieldOthers(objMapping.OutlookField) Then

                        strCFName = Replace(objMapping.OutlookField, "CF_", "")

                        If mGlobalVariables.objGlobalSettings.objCustomFields.dicList.ContainsKey(strCFName) Then

                            objNewCFDB = mGlobalVariables.objGlobalSettings.objCustomFields.dicList.Item(strCFName)

                            If objNewCFDB.Type <> "Note" Then
                                objRowNew(GetSQLFriendlyCustomField(strCFName)) = varItem
                            End If
                        End If

                    Else
                        objRowNew(GetSQLFriendlyField(objMapping.OutlookField)) = varItem
                    End If

                End If
            Next

            'set datarow reported date and reported by value
            If dicList.ContainsKey("Created") Then
                varItem = dicList.Item("Created")
                objRowNew("ReportedDate") = varItem
            End If

            If dicList.ContainsKey("Author") Then
                ' Author holds a lookup object read late-bound. If it has no LookupValue, the
                ' error is cleared and ReportedBy stays unset. Resume Next remains active
                ' afterwards, so an error writing ID is also skipped.
                On Error Resume Next
                varItem = dicList.Item("Author")
                objRowNew("ReportedBy") = varItem.LookupValue
                Err.Clear()
            End If

            If dicList.ContainsKey("ID") Then
                varItem = dicList.Item("ID")
                objRowNew("ID") = varItem
            End If

            objMapping = Nothing

        End If

        objRowNew = Nothing

        Exit Sub
L1:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cData.SetRecordset", "")
    End Sub

End Class
