''' <summary>
''' One person of a ticket (caller, technician, stakeholder): name, address and company details.
''' </summary>
Public Class cContact
    Public FullName As String = ""
    Public Email As String = ""
    Public Company As String = ""
    Public BusinessAddress As String = ""
    Public BusinessTelephoneNumber As String = ""
    Public MobileTelephoneNumber As String = ""
    Public PrimaryTelephoneNumber As String = ""
    Public HomeTelephoneNumber As String = ""
    Public CompanyMainTelephoneNumber As String = ""
    Public Business2TelephoneNumber As String = ""

    ''' <summary>The number to call the person on: the business, then the primary, then the mobile number.</summary>
    Public ReadOnly Property ContactNumber As String
        Get
            If BusinessTelephoneNumber <> "" Then Return BusinessTelephoneNumber
            If PrimaryTelephoneNumber <> "" Then Return PrimaryTelephoneNumber
            Return MobileTelephoneNumber
        End Get
    End Property

    ''' <summary>The value of the contact field named (the custom-field grid's "Contact_" rows); "" for an unknown name.</summary>
    Public Function GetContactFieldValue(ByVal strFieldName As String) As String
        Dim objField As System.Reflection.FieldInfo = GetType(cContact).GetField(strFieldName, System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
        If objField IsNot Nothing Then Return CStr(objField.GetValue(Me) & "")
        If LCase(strFieldName) = "contactnumber" Then Return ContactNumber
        Return ""
    End Function

    ''' <summary>The person as a technician of a ticket (name, address, mobile).</summary>
    Public Function ToTechnician() As cTechnician
        Dim objTechnician As New cTechnician
        objTechnician.Name = FullName
        objTechnician.Email = Email
        objTechnician.Mobile = MobileTelephoneNumber
        Return objTechnician
    End Function
End Class

''' <summary>
''' One billing category and its hourly rate (cHourlyRates).
''' </summary>
Public Class cHourlyRate
    Public Name As String = ""
    Public Rate As Double
End Class

''' <summary>
''' Named team options, kept as one text in the settings item's field strTPS0: records joined by
''' ":", each the encoded name, ";", the encoded value.
''' </summary>
Public Class cGeneralSettings
    Public dicList As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub FromString(ByVal strData As String)
        On Error GoTo ErrorHandler
        Dim arrParts() As String
10:     dicList.Clear()
20:     If Trim(strData & "") = "" Then Exit Sub
30:     For Each strRecord As String In Split(strData, ":")
40:         arrParts = Split(strRecord, ";")
50:         If UBound(arrParts) > 0 Then dicList(DecodeValue(arrParts(0))) = DecodeValue(arrParts(1))
60:     Next
        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "GeneralSettings.FromString", "")
    End Sub

    Public Function ToStringText() As String
        On Error GoTo ErrorHandler
        Dim lstRecords As New List(Of String)
10:     For Each kv As KeyValuePair(Of String, String) In dicList
20:         lstRecords.Add(EncodeValue(kv.Key) & ";" & EncodeValue(kv.Value))
30:     Next
40:     Return Join(lstRecords.ToArray, ":")
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "GeneralSettings.ToStringText", "")
        Return ""
    End Function

    Public Sub SetValue(ByVal PropName As String, ByVal Value As Object)
        On Error GoTo ErrorHandler
10:     dicList(PropName) = CStr(fncNZ(Value, VariantType.String))
        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "GeneralSettings.SetValue", PropName)
    End Sub

    ''' <summary>
    ''' The option converted to intDataType; an absent option gives the empty value of that type.
    ''' </summary>
    Public Function GetValue(ByVal PropName As String, Optional ByVal intDataType As VariantType = VariantType.String) As Object
        On Error GoTo ErrorHandler
        Dim strValue As String = Nothing
10:     If Not dicList.TryGetValue(PropName, strValue) Then strValue = Nothing
20:     Return fncNZ(strValue, intDataType)
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "GeneralSettings.GetValue", PropName)
        Return fncNZ(Nothing, intDataType)
    End Function
End Class

''' <summary>
''' The reply templates (KB as attachment, inline, as link; reply to caller or technician), kept
''' by their stored names (TemplateFile, TemplateInline, TemplateURL, TemplateEmailReply…); the
''' first two display names map to their stored names.
''' </summary>
Public Class cReplyTemplates
    Public dicList As New Dictionary(Of String, cMessageTemplate)

    ''' <summary>The template; a single space when there is none of that name.</summary>
    Public Function GetValue(ByVal TemplateDisplayName As String) As Object
        On Error GoTo ErrorHandler
        Dim strName As String = ConvertDisplayNameToDBName(TemplateDisplayName)
10:     If dicList.ContainsKey(strName) Then Return dicList(strName).NotificationValue
20:     Return " "
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "ReplyTemplates.GetValue", TemplateDisplayName)
        Return " "
    End Function

    Public Sub SetValue(ByVal TemplateDisplayName As String, ByVal Value As String)
        On Error GoTo ErrorHandler
        Dim strName As String = ConvertDisplayNameToDBName(TemplateDisplayName)
10:     If dicList.ContainsKey(strName) Then
20:         dicList(strName).NotificationValue = Value
30:     Else
40:         dicList.Add(strName, New cMessageTemplate With {.NotificationName = strName, .NotificationValue = Value})
50:     End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "ReplyTemplates.SetValue", TemplateDisplayName)
    End Sub

    Private Function ConvertDisplayNameToDBName(ByVal TemplateDisplayName As String) As String
        If REPLY_MESSAGETEMPLATE_DISPLAY IsNot Nothing AndAlso UBound(REPLY_MESSAGETEMPLATE_DISPLAY) >= 1 Then
            If TemplateDisplayName = REPLY_MESSAGETEMPLATE_DISPLAY(0) Then Return "TemplateFile"
            If TemplateDisplayName = REPLY_MESSAGETEMPLATE_DISPLAY(1) Then Return "TemplateInline"
        End If
        Return TemplateDisplayName
    End Function

    ''' <summary>Templates joined with ":", each name and text encoded (cMessageTemplate).</summary>
    Public Sub FromString(ByVal strData As String)
        On Error GoTo ErrorHandler
10:     dicList = New Dictionary(Of String, cMessageTemplate)
20:     If Trim(strData & "") = "" Then Exit Sub
30:     For Each strRecord As String In Split(strData, ":")
40:         Dim objTemplate As New cMessageTemplate
50:         objTemplate.FromString(strRecord)
60:         If Trim(objTemplate.NotificationName & "") <> "" AndAlso Not dicList.ContainsKey(objTemplate.NotificationName) Then dicList.Add(objTemplate.NotificationName, objTemplate)
70:     Next
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "ReplyTemplates.FromString", "")
    End Sub

    Public Function ToStringValues() As String
        Return Join(dicList.Values.Select(Function(t) t.ToStringValues()).ToArray, ":")
    End Function
End Class
