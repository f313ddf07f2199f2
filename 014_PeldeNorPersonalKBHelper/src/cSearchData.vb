''' <summary>
''' Holds one search result's fields by name and formats them for display.
''' </summary>
Public Class cSearchData
    Public dicList As Dictionary(Of String, Object)

    Public HasAttachments As Boolean
    Public blnNotReadyForUse As Boolean

    Public Sub New()
        dicList = New Dictionary(Of String, Object)()
        HasAttachments = False
    End Sub

    ''' <summary>
    ''' An empty input gives "0.00". If GetValidDoubleValue fails, the raw input is returned.
    ''' </summary>
    Private Function GetFormattedNumberCurrency(ByVal strValue As String) As String
        Dim strMyDoubleValue As String

        On Error GoTo Err_Handler

        strMyDoubleValue = ""

        If strValue <> "" Then

            ' Resume Next stays in effect for the rest of this function.
            On Error Resume Next
            strMyDoubleValue = GetValidDoubleValue(strValue)
            If Err.Number <> 0 Then
                'if not working, try a alternate way to get the value
                strMyDoubleValue = strValue
            End If

        Else
            strMyDoubleValue = "0.00"
        End If

        Return strMyDoubleValue
        Exit Function

Err_Handler:
        Call subGlobalErrorHandler(Err, Erl, "SearchData.GetFormattedNumberCurrency", "")
    End Function

    ''' <summary>
    ''' Date fields with an invalid date return "". Author and Editor always return "".
    ''' </summary>
    Private Function FormatFieldValue(ByVal OutlookField As String, ByVal strText As Object) As String
        Dim dtCuluturedDate As Date
        Dim strReturn As String = ""

        On Error GoTo Err_Handler

        Select Case OutlookField
            Case "Created", "Modified"
                dtCuluturedDate = GetCuluturedDate(strText)
                If IsValidDate(dtCuluturedDate) Then
                    strReturn = CType(dtCuluturedDate, String)
                End If

            Case "Author", "Editor"
            Case Else
                'This section is to add exception to the way a custom field is being formatted
                'If the custom field is a date field, we take the date in Current UI Culture and set it to English Format
                'If the custom field is a currency field, we take the number from any culture and we set it to Current UI
                'Cult(usually English but can be something else)

                Dim tempOutlookField As String = ""
                ' Replace removes every "CF_" in the name, not only a leading one.
                tempOutlookField = Replace(OutlookField, "CF_", "")

                If objTeamSettings.objCustomFields.dicList.ContainsKey(tempOutlookField) Then
                    Dim objCustomField As cCustomField

                    On Error Resume Next
                    objCustomField = objTeamSettings.objCustomFields.dicList.Item(tempOutlookField)
                    Err.Clear()
                    On Error GoTo Err_Handler
                    ' A custom field whose Name differs from its key returns "". A field that is
                    ' not a custom field returns the text unchanged.
                    If objCustomField IsNot Nothing Then
                        If objCustomField.Name = tempOutlookField Then
                            ' Type names are compared exactly, so any other spelling falls to the
                            ' unchanged-text branch.
                            If objCustomField.Type = "Currency" Or objCustomField.Type = "Numeric" Then
                                strReturn = GetFormattedNumberCurrency(strText)

                            ElseIf objCustomField.Type = "Date/Time" Then
                                dtCuluturedDate = GetCuluturedDate(strText)
                                If IsValidDate(dtCuluturedDate) Then

                                    strReturn = CType(dtCuluturedDate, String)

                                End If
                            Else
                                strReturn = strText
                            End If
                        End If
                    Else
                        strReturn = strText
                    End If
                Else
                    strReturn = strText
                End If


        End Select

        Return strReturn
        Exit Function

Err_Handler:
        Call subGlobalErrorHandler(Err, Erl, "cSPData.FormatFieldValue", "")
    End Function

    ''' <summary>
    ''' A missing key and a DBNull value both give "". Other values are converted to String.
    ''' </summary>
    Public Function GetValue(strOutlookField As String) As String
        On Error GoTo Err_Handler


        If dicList.ContainsKey(strOutlookField) Then
            If IsDBNull(dicList(strOutlookField)) Then
                GetValue = ""
            Else
                GetValue = dicList(strOutlookField)
            End If
        Else
            GetValue = ""
        End If
        Exit Function
Err_Handler:
        Call subGlobalErrorHandler(Err, Erl, "cSPData.GetValue", "")
    End Function

End Class
