' Loads the team's outgoing-mail account choice and group-alert settings from the registry into
' class fields through ReadSettingFromRegistry, passing "0" for numeric settings and an empty
' string for text settings as the third argument. Each method traps errors and sends them to
' subGlobalErrorHandler.
Partial Public Class cTeamSettings

    '--- Outgoing outlook mail settings

    '--- Code related to group alerts

    Public Sub ReadOutgoingAccountsFromRegistry()
        ' An error jumps to ERR_TR, so later reads are skipped and those fields keep their earlier
        ' values.
        On Error GoTo ERR_TR

460:    intAccountOutgoingMails = ReadSettingFromRegistry("", "intAccountOutgoingMails", "0")
470:    strCommonAccount = ReadSettingFromRegistry("", "strCommonAccount", "")

1230:   Exit Sub

' Erl returns the failing statement's numeric label, such as 470.
ERR_TR:
1240:   subGlobalErrorHandler(Err, Erl, "Global.ReadOutgoingAccountsFromRegistry", "")
    End Sub

    ''' <summary>
    ''' Each of the four alert kinds is read as an integer setting paired with a string setting.
    ''' </summary>
    Public Sub ReadGroupAlertsFromRegistry()
        On Error GoTo ERR_TR

1070:   intNotifyStakeHoldersOnDueDateLapsed = ReadSettingFromRegistry("", "intNotifyStakeHoldersOnDueDateLapsed", "0")
1080:   strNotifyStakeHoldersOnDueDateLapsed = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnDueDateLapsed", "")
1090:   intNotifyStakeHoldersOnRespondDateLapse = ReadSettingFromRegistry("", "intNotifyStakeHoldersOnRespondDateLapse", "0")
1100:   strNotifyStakeHoldersOnRespondDateLapse = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnRespondDateLapse", "")
1110:   intNotifyStakeHoldersOnTicketCompletion = ReadSettingFromRegistry("", "intNotifyStakeHoldersOnTicketCompletion", "0")
1120:   strNotifyStakeHoldersOnTicketCompletion = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnTicketCompletion", "")

1130:   intNotifyStakeHoldersOnNewTicket = ReadSettingFromRegistry("", "intNotifyStakeHoldersOnNewTicket", "0")
1140:   strNotifyStakeHoldersOnNewTicket = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnNewTicket", "")

1230:   Exit Sub

' Labels are scoped to each procedure, so 1230 and 1240 can repeat here.
ERR_TR:
1240:   subGlobalErrorHandler(Err, Erl, "Global.ReadGroupAlertsFromRegistry", "")
    End Sub

End Class
