''' <summary>
''' Holds the notification message templates keyed by their stored name, and converts them to and
''' from a single ':'-joined string. GetValue and SetValue accept either a display name or a stored
''' name, because ConvertDisplayNameToDBName maps the twenty known display names and passes anything
''' else through unchanged. FromString replaces the whole collection and drops blank and repeated
''' names. It then rebuilds the collection in ascending key order, so ToStringValues writes the
''' templates sorted. getTemplateGroup places a stored name in one of four recipient groups.
''' </summary>
Public Class cMessageTemplates
    Public dicList As Dictionary(Of String, cMessageTemplate)

    Sub New()
        dicList = New Dictionary(Of String, cMessageTemplate)
    End Sub

    ''' <summary>
    ''' Rebuilds the dictionary by inserting entries in ascending key order, so later enumeration in
    ''' ToStringValues follows that order; keys are ordered by the default string comparison.
    ''' </summary>
    Private Sub SortDictionary()
        On Error GoTo ErrorHandler

        Dim lstKeys As List(Of String) = dicList.Keys.ToList
        Dim dicTemp As New Dictionary(Of String, cMessageTemplate)

        Dim objMsgTemplate As cMessageTemplate = Nothing
        lstKeys.Sort()

        Dim objKey As String = ""
        For Each objKey In lstKeys
            If dicList.ContainsKey(objKey) = True Then
                objMsgTemplate = dicList.Item(objKey)
                dicTemp.Add(objKey, objMsgTemplate)
            End If
        Next
        ' Clearing before the swap also empties the old instance, so any code still holding the
        ' earlier dictionary reference sees it empty.
        dicList.Clear()

        dicList = dicTemp

        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub

    Public Function GetValue(ByVal TemplateDisplayName As String)
        'Get message template display name
        Dim key = ConvertDisplayNameToDBName(TemplateDisplayName)
        On Error GoTo ErrorHandler

        Dim objMsg As cMessageTemplate
        ' The lookup uses the converted key, so a display name and its stored name reach the same
        ' entry; an unknown name returns an empty string, while a found template returns its value
        ' with surrounding spaces trimmed.
        If dicList.ContainsKey(key) Then
            On Error Resume Next
            objMsg = dicList.Item(key)
            Err.Clear()
            On Error GoTo ErrorHandler

            If Not objMsg Is Nothing Then
                GetValue = Trim(objMsg.NotificationValue)
            End If
        Else
            GetValue = ""
        End If

        objMsg = Nothing
        Exit Function
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.GetValue", "")
    End Function

    Public Sub SetValue(ByVal TemplateDisplayName As String, ByVal Value As String)
        On Error GoTo ErrorHandler

        'Set message template display name
        Dim key = ConvertDisplayNameToDBName(TemplateDisplayName)

        Dim objMsg As New cMessageTemplate
        objMsg.NotificationName = key
        objMsg.NotificationValue = Value

        ' An existing entry keeps its object and name and only takes the new value; the template
        ' built above is stored only when the key is new.
        If dicList.ContainsKey(key) Then
            dicList.Item(key).NotificationValue = Value
        Else
            dicList.Add(key, objMsg)
        End If

        objMsg = Nothing
        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.SetValue", "")
    End Sub

    Public Function ConvertDisplayNameToDBName(ByVal TemplateDisplayName As String) As String
        On Error GoTo ErrorHandler

        ' Cases are tested in order against the display-name table, and the first equal entry
        ' wins; for example, text equal to PRO_MESSAGETEMPLATE_DISPLAY(3) becomes
        ' "NotifyTechnicianOnTicketAssignment".
        Select Case TemplateDisplayName
            Case PRO_MESSAGETEMPLATE_DISPLAY(0)
                ConvertDisplayNameToDBName = "NotifyCallerOnNewTicket"
            Case PRO_MESSAGETEMPLATE_DISPLAY(1)
                ConvertDisplayNameToDBName = "NotifyCallerWhenTicketIsResolved"
            Case PRO_MESSAGETEMPLATE_DISPLAY(2)
                ConvertDisplayNameToDBName = "NotifyCallerWhenTicketIsRejected"
            Case PRO_MESSAGETEMPLATE_DISPLAY(3)
                ConvertDisplayNameToDBName = "NotifyTechnicianOnTicketAssignment"
            Case PRO_MESSAGETEMPLATE_DISPLAY(4)
                ConvertDisplayNameToDBName = "NotifyTechnicianOnReplyReceived"
            Case PRO_MESSAGETEMPLATE_DISPLAY(5)
                ConvertDisplayNameToDBName = "NotifyTechnicianOnDueDateLapsed"
            Case PRO_MESSAGETEMPLATE_DISPLAY(6)
                ConvertDisplayNameToDBName = "NotifyTechnicianOnRespondDateLapsed"
            Case PRO_MESSAGETEMPLATE_DISPLAY(7)
                ConvertDisplayNameToDBName = "NotifyTechnicianOnTicketReopening"
            Case PRO_MESSAGETEMPLATE_DISPLAY(8)
                ConvertDisplayNameToDBName = "NotifyAllTechniciansOnNewKBPublication"
            Case PRO_MESSAGETEMPLATE_DISPLAY(9)
                ConvertDisplayNameToDBName = "NotifySupervisorsOnTicketReopening"
            Case PRO_MESSAGETEMPLATE_DISPLAY(10)
                ConvertDisplayNameToDBName = "NotifySupervisorsOnSLABreachRespondTime"
            Case PRO_MESSAGETEMPLATE_DISPLAY(11)
                ConvertDisplayNameToDBName = "NotifySupervisorsOnSLABreachDueTime"
            Case PRO_MESSAGETEMPLATE_DISPLAY(12)
                ConvertDisplayNameToDBName = "NotifySupervisorsOnReplyReceived"
            Case PRO_MESSAGETEMPLATE_DISPLAY(13)
                ConvertDisplayNameToDBName = "NotifySupervisorsOnTicketAssignment"
            Case PRO_MESSAGETEMPLATE_DISPLAY(14)
                ConvertDisplayNameToDBName = "NotifySupervisorsOnTicketCompletion"
            Case PRO_MESSAGETEMPLATE_DISPLAY(15)
                ConvertDisplayNameToDBName = "NotifySupervisorsWhenTicketIsRejected"
            Case PRO_MESSAGETEMPLATE_DISPLAY(16)
                ConvertDisplayNameToDBName = "NotifyStakeHoldersOnNewTicket"
            Case PRO_MESSAGETEMPLATE_DISPLAY(17)
                ConvertDisplayNameToDBName = "NotifyStakeHoldersOnTicketCompletion"
            Case PRO_MESSAGETEMPLATE_DISPLAY(18)
                ConvertDisplayNameToDBName = "NotifyStakeHoldersOnDueDateLapsed"
            Case PRO_MESSAGETEMPLATE_DISPLAY(19)
                ConvertDisplayNameToDBName = "NotifyStakeHoldersOnRespondDateLapsed"

            ' Text not in the table comes back unchanged, including a stored name passed in
            ' directly, which is what lets GetValue and SetValue accept both forms.
            Case Else
                ConvertDisplayNameToDBName = TemplateDisplayName
        End Select
        Exit Function
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.ConvertDisplayNameToDBName", "")
    End Function

    Public Function getTemplateGroup(ByVal strTemplateKey As String) As enTemplateGroup
        On Error GoTo ErrorHandler

        ' The twenty names here are the same ones ConvertDisplayNameToDBName produces: three for
        ' callers, six for technicians, seven for supervisors and four for stake holders.
        Select Case strTemplateKey
            Case "NotifyCallerOnNewTicket",
                 "NotifyCallerWhenTicketIsResolved",
                 "NotifyCallerWhenTicketIsRejected"
                getTemplateGroup = enTemplateGroup.Callers

            Case "NotifyTechnicianOnTicketAssignment",
                 "NotifyTechnicianOnReplyReceived",
                 "NotifyTechnicianOnDueDateLapsed",
                 "NotifyTechnicianOnRespondDateLapsed",
                 "NotifyTechnicianOnTicketReopening",
                 "NotifyAllTechniciansOnNewKBPublication"
                getTemplateGroup = enTemplateGroup.Technicians

            Case "NotifySupervisorsOnTicketReopening",
                 "NotifySupervisorsOnSLABreachRespondTime",
                 "NotifySupervisorsOnSLABreachDueTime",
                 "NotifySupervisorsOnReplyReceived",
                 "NotifySupervisorsOnTicketAssignment",
                 "NotifySupervisorsOnTicketCompletion",
                 "NotifySupervisorsWhenTicketIsRejected"
                getTemplateGroup = enTemplateGroup.Supervisors

            Case "NotifyStakeHoldersOnNewTicket",
                 "NotifyStakeHoldersOnTicketCompletion",
                 "NotifyStakeHoldersOnDueDateLapsed",
                 "NotifyStakeHoldersOnRespondDateLapsed"
                getTemplateGroup = enTemplateGroup.StakeHolders

            ' An unknown name assigns nothing, so the function returns the enum's zero value
            ' instead of signalling a miss.
            Case Else
        End Select
        Exit Function
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.getTemplateGroup", "")
    End Function

    Public Sub FromString(ByVal strData As String)
        Dim objItemsList, objItem
        Dim i As Long
        Dim key As String = ""
        On Error GoTo ErrorHandler
        ' The collection is replaced before the input is checked, so blank input leaves it empty,
        ' and an error part way through leaves only the templates read so far.
        dicList = New Dictionary(Of String, cMessageTemplate)
        If Trim(strData) = "" Then Exit Sub

        ' The input is split on every ':', so a template string is recovered whole only if its own
        ' text holds no ':'.
        objItemsList = Split(strData, ":")
        i = 0

        Dim objMsg As cMessageTemplate
        For Each objItem In objItemsList
            i += 1
            objMsg = New cMessageTemplate
            objMsg.FromString(objItem)

            key = fncNZ(objMsg.NotificationName, VariantType.Char)
            ' Templates with a blank name are dropped, and a repeated name keeps its first
            ' occurrence; for "X:Y:Z" where X and Z both parse to name N, only X is stored under
            ' N.
            If Not key = "" Then
                If dicList.ContainsKey(key) = False Then
                    dicList.Add(key, objMsg)
                End If
            End If

        Next

        'Sort the dictionary
        SortDictionary()

        objMsg = Nothing
        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.FromString", "")
    End Sub
    Public Function ToStringValues() As String
        On Error GoTo ErrorHandler
        'This is method ToString
        Dim strData As String = ""
        Dim objTemplate As cMessageTemplate
        Dim strMsg As String
        On Error GoTo ErrorHandler
        ' Joins the text of each template that is not Nothing with ':', in dictionary order, with
        ' no leading or trailing separator; three templates give "t1:t2:t3" and an empty
        ' dictionary gives "". This is the form FromString reads back.
        If dicList.Count > 0 Then
            For Each objTemplate In dicList.Values
                If Not objTemplate Is Nothing Then
                    strMsg = objTemplate.ToStringValues
                    If Not strData = "" Then
                        strData = strData & ":" & strMsg
                    Else
                        strData = strMsg
                    End If
                End If
            Next
        End If

        ToStringValues = strData
        Exit Function
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "MessageTemplates.ToStringValues", "")
    End Function
End Class
