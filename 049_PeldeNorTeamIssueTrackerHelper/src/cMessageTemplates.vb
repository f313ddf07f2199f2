''' <summary>
''' Keeps a set of notification message templates keyed by internal template name, and turns them to
''' and from one colon-separated string. GetValue and SetValue accept either a display name or an
''' internal name: ConvertDisplayNameToDBName maps the display name to its internal key before the
''' dictionary is touched. FromString replaces the whole dictionary with the parsed records, then
''' calls SortDictionary. ToStringValues joins the records back together in dictionary order, so its
''' output can be passed to FromString again. Errors in each member go to subGlobalErrorHandler with
''' that member's name.
''' </summary>
Public Class cMessageTemplates

    Public dicList As Dictionary(Of String, cMessageTemplate)

    Public Sub New()
        dicList = New Dictionary(Of String, cMessageTemplate)
    End Sub

    Private Sub SortDictionary()

        On Error GoTo EH

        ' Copies the keys into a separate list so the new dictionary can be filled in alphabetical
        ' key order, using the default string comparison. The entries are taken from the old
        ' dictionary, which is then cleared and replaced.
        Dim nl As List(Of String) = dicList.Keys.ToList()
        Dim objNew As New Dictionary(Of String, cMessageTemplate)
        Dim objTemp As cMessageTemplate = Nothing

        'sort keys
        nl.Sort()

        'rebuild dictionary
        Dim strTemp As String = ""
        For Each strTemp In nl
            If dicList.ContainsKey(strTemp) Then
                objTemp = dicList(strTemp)
                objNew.Add(strTemp, objTemp)
            End If
        Next

        'reassign sorted dictionary
        dicList.Clear()
        dicList = objNew

Exit Sub
EH:
        subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub

    Public Function GetValue(TemplateDisplayName As String)

        ' Converting first lets callers pass a display name, while the dictionary stays keyed by
        ' internal name.
        Dim strQuestionName As String = ConvertDisplayNameToDBName(TemplateDisplayName)

        On Error GoTo EH
        Dim objTemp As cMessageTemplate
        If dicList.ContainsKey(strQuestionName) Then

            'template found
            On Error Resume Next

            objTemp = dicList(strQuestionName)
            Err.Clear()
            On Error GoTo EH
            If objTemp IsNot Nothing Then
                ' Returns the stored text without leading or trailing spaces. If the entry holds
                ' Nothing, the result is left as Nothing rather than an empty string.
                GetValue = Trim(objTemp.NotificationValue)
            End If
        Else
            'template not found
            GetValue = ""
        End If

        objTemp = Nothing

        Exit Function
EH:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.GetValue", "")
    End Function

    Public Sub SetValue(TemplateDisplayName As String, Value As String)

        On Error GoTo EH

        Dim strTemplateKey As String = ConvertDisplayNameToDBName(TemplateDisplayName)
        ' This new object is stored only when the key is new. For an existing key, only the value
        ' of the object already stored is changed, and that object's NotificationName stays as it
        ' was.
        Dim objTemp As New cMessageTemplate

        objTemp.NotificationName = strTemplateKey
        objTemp.NotificationValue = Value

        If dicList.ContainsKey(strTemplateKey) Then
            'update existing
            dicList(strTemplateKey).NotificationValue = Value
        Else
            'Add new
            dicList.Add(strTemplateKey, objTemp)
        End If

        objTemp = Nothing
        Exit Sub
EH:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.SetValue", "")
    End Sub

    Public Function ConvertDisplayNameToDBName(TemplateDisplayName As String) As String
        On Error GoTo EH
        Dim strValue As String
        ' Maps each of the 20 entries of PRO_MESSAGETEMPLATE_DISPLAY to a fixed internal key. For
        ' example, a name equal to PRO_MESSAGETEMPLATE_DISPLAY(3) becomes
        ' "NotifyTechnicianOnTicketAssignment".
        Select Case TemplateDisplayName
            Case PRO_MESSAGETEMPLATE_DISPLAY(0) : strValue = "NotifyCallerOnNewTicket"
            Case PRO_MESSAGETEMPLATE_DISPLAY(1) : strValue = "NotifyCallerWhenTicketIsResolved"
            Case PRO_MESSAGETEMPLATE_DISPLAY(2) : strValue = "NotifyCallerWhenTicketIsRejected"
            Case PRO_MESSAGETEMPLATE_DISPLAY(3) : strValue = "NotifyTechnicianOnTicketAssignment"
            Case PRO_MESSAGETEMPLATE_DISPLAY(4) : strValue = "NotifyTechnicianOnReplyReceived"
            Case PRO_MESSAGETEMPLATE_DISPLAY(5) : strValue = "NotifyTechnicianOnDueDateLapsed"
            Case PRO_MESSAGETEMPLATE_DISPLAY(6) : strValue = "NotifyTechnicianOnRespondDateLapsed"
            Case PRO_MESSAGETEMPLATE_DISPLAY(7) : strValue = "NotifyTechnicianOnTicketReopening"
            Case PRO_MESSAGETEMPLATE_DISPLAY(8) : strValue = "NotifyAllTechniciansOnNewKBPublication"
            Case PRO_MESSAGETEMPLATE_DISPLAY(9) : strValue = "NotifySupervisorsOnTicketReopening"
            Case PRO_MESSAGETEMPLATE_DISPLAY(10) : strValue = "NotifySupervisorsOnSLABreachRespondTime"
            Case PRO_MESSAGETEMPLATE_DISPLAY(11) : strValue = "NotifySupervisorsOnSLABreachDueTime"
            Case PRO_MESSAGETEMPLATE_DISPLAY(12) : strValue = "NotifySupervisorsOnReplyReceived"
            Case PRO_MESSAGETEMPLATE_DISPLAY(13) : strValue = "NotifySupervisorsOnTicketAssignment"
            Case PRO_MESSAGETEMPLATE_DISPLAY(14) : strValue = "NotifySupervisorsOnTicketCompletion"
            Case PRO_MESSAGETEMPLATE_DISPLAY(15) : strValue = "NotifySupervisorsWhenTicketIsRejected"
            Case PRO_MESSAGETEMPLATE_DISPLAY(16) : strValue = "NotifyStakeHoldersOnNewTicket"
            Case PRO_MESSAGETEMPLATE_DISPLAY(17) : strValue = "NotifyStakeHoldersOnTicketCompletion"
            Case PRO_MESSAGETEMPLATE_DISPLAY(18) : strValue = "NotifyStakeHoldersOnDueDateLapsed"
            Case PRO_MESSAGETEMPLATE_DISPLAY(19) : strValue = "NotifyStakeHoldersOnRespondDateLapsed"
            ' Any other text passes through unchanged, so an internal key given directly still
            ' finds its entry.
            Case Else : strValue = TemplateDisplayName
        End Select
        Return strValue
        Exit Function
EH:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.ConvertDisplayNameToDBName", "")
    End Function

    ''' <summary>
    ''' Expects an internal key, not a display name, so a display name must go through
    ''' ConvertDisplayNameToDBName first.
    ''' </summary>
    Public Function getTemplateGroup(strTemplateKey As String) As enTemplateGroup
        On Error GoTo EH
        Dim objValue As enTemplateGroup
        Select Case strTemplateKey
            Case "NotifyCallerOnNewTicket" _
                , "NotifyCallerWhenTicketIsResolved", "NotifyCallerWhenTicketIsRejected"
                objValue = enTemplateGroup.Callers
            Case "NotifyTechnicianOnTicketAssignment" _
                , "NotifyTechnicianOnReplyReceived", "NotifyTechnicianOnDueDateLapsed", "NotifyTechnicianOnRespondDateLapsed" _
                , "NotifyTechnicianOnTicketReopening", "NotifyAllTechniciansOnNewKBPublication"
                objValue = enTemplateGroup.Technicians
            Case "NotifySupervisorsOnTicketReopening" _
                    , "NotifySupervisorsOnSLABreachRespondTime", "NotifySupervisorsOnSLABreachDueTime" _
                    , "NotifySupervisorsOnReplyReceived", "NotifySupervisorsOnTicketAssignment" _
                    , "NotifySupervisorsOnTicketCompletion", "NotifySupervisorsWhenTicketIsRejected"
                objValue = enTemplateGroup.Supervisors
            Case "NotifyStakeHoldersOnNewTicket" _
                , "NotifyStakeHoldersOnTicketCompletion", "NotifyStakeHoldersOnDueDateLapsed" _
                , "NotifyStakeHoldersOnRespondDateLapsed"
                objValue = enTemplateGroup.StakeHolders
            ' An unknown key leaves objValue unassigned, so the function returns the zero value of
            ' enTemplateGroup.
            Case Else

        End Select

        Return objValue

        Exit Function
EH:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.getTemplateGroup", "")
    End Function

    Public Sub FromString(strData As String)
        On Error GoTo EH

        ' The dictionary is replaced before the blank-input check, so blank input leaves an empty
        ' list rather than the old entries.
        dicList = New Dictionary(Of String, cMessageTemplate) 'clear

        Dim strTemp As String = ""

        If Trim(strData) = "" Then Exit Sub

        Dim arrData
        Dim strLine
        Dim countLines As Long
        ' Each colon-separated piece is treated as one template record, so a colon inside a
        ' record's text would split it into two pieces.
        arrData = Split(strData, ":")
        countLines = 0

        Dim objTemp As cMessageTemplate
        For Each strLine In arrData

            countLines = countLines + 1

            objTemp = New cMessageTemplate
            objTemp.FromString(strLine)
            strTemp = fncNZ(objTemp.NotificationName, VariantType.Char)
            'check if not blank
            If strTemp <> "" Then

                ' When a name appears more than once, the first record is kept and later ones are
                ' ignored.
                If Not dicList.ContainsKey(strTemp) Then
                    'add to list if not added already
                    dicList.Add(strTemp, objTemp)
                End If
            End If
        Next

        ' Sorting here gives ToStringValues a stable order based on template name, whatever order
        ' the input used.
        SortDictionary()
        objTemp = Nothing

        Exit Sub
EH:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.FromString", "")
    End Sub

    Function ToStringValues() As String

        On Error GoTo EH

        Dim strColData As String = ""
        Dim objTemp As cMessageTemplate
        On Error GoTo EH

        If dicList.Count > 0 Then

            ' Records are joined with ":" and have no leading or trailing separator, and Nothing
            ' entries are skipped. An empty list gives an empty string, which FromString reads
            ' back as an empty list.
            For Each objTemp In dicList.Values
                If objTemp IsNot Nothing Then
                    Dim strData As String = objTemp.ToStringValues
                    If strColData <> "" Then
                        strColData = strColData & ":" & strData
                    Else
                        strColData = strData
                    End If
                End If
            Next

        End If

        ToStringValues = strColData

        Exit Function
EH:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.ToStringValues", "")
    End Function

End Class
