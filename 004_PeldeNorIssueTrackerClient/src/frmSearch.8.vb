' Turns one search result record into a row of the results list view and returns nothing. It
' chooses the row icon from the rejected, resolved and attachment flags, fills one cell per chosen
' column, and can place the row in a group. It then colours the row for rejected, resolved or
' lapsed due and response dates, and colours the status cell with the team's colour for that
' status. Each call adds to the form-level tallies intOpen, intResolved, intRejected and the lapse
' and SLA breach totals. Callers must therefore reset those tallies before a new fill.
' objSelectedConfigureList, objTeamSettings, CurrentChosenColumns and cmbGroupBy must be set
' before any call.
Imports PeldeNor.IssueTrackerHelper


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region


    ''' <summary>
    ''' Adds nothing when the record's dictionary is empty, or when it has neither "ID" nor
    ''' "Subject". Each optional flag stays False, and ServiceLevel and AssociatedUsers stay "",
    ''' when their key is absent. "Resolved" is read through fncNZ even when its key is absent. The
    ''' row key and the ID cell are the list prefix, a dash and the ID, so prefix "HD" with ID 42
    ''' gives "HD-42". strContent packs sender address, To, resolved, rejected, associated users and
    ''' sender name into one string. The fields are pipe-separated with a trailing pipe. CInt(True)
    ''' is -1 in VB, so a resolved, unrejected item contributes "-1|0".
    ''' </summary>
    Public Sub subAddValuesToList(ByVal objData As cSearchData)

10:     On Error GoTo ErrorHandler

20:     Dim lvItem As ListViewItem
30:     Dim dtmDate As Date = Nothing
40:     Dim objCustomField As cCustomField = Nothing
50:     Dim booRejected As Boolean = False
60:     Dim booHasAttachments As Boolean
70:     Dim booResolved As Boolean
80:     Dim booResolvedDateLapse As Boolean = False
90:     Dim booDueDateLapse As Boolean = False
100:    Dim booSLAOverDue As Boolean = False
110:    Dim booSLAResponseOverDue As Boolean = False
120:    Dim ServiceLevel As String = ""
130:    Dim strAssociatedUsers As String = ""

140:    If objData.dicList.Count = 0 Then Exit Sub

150:    If objData.dicList.ContainsKey("ID") = False And objData.dicList.ContainsKey("Subject") = False Then
160:        Exit Sub
170:    End If

180:    booResolved = fncNZ(objData.GetValue("Resolved"), VariantType.Boolean)
190:    booHasAttachments = objData.HasAttachments
200:    If objData.dicList.ContainsKey("Rejected") = True Then
210:        booRejected = fncNZ(objData.GetValue("Rejected"), VariantType.Boolean)
220:    End If

230:    If objData.dicList.ContainsKey("TITDueDateTracking") = True Then
240:        booDueDateLapse = fncNZ(objData.GetValue("TITDueDateTracking"), VariantType.Boolean)
250:    End If

260:    If objData.dicList.ContainsKey("TITResponseDateTracking") = True Then
270:        booResolvedDateLapse = fncNZ(objData.GetValue("TITResponseDateTracking"), VariantType.Boolean)
280:    End If

290:    If objData.dicList.ContainsKey("TITSLADueTracking") = True Then
300:        booSLAOverDue = fncNZ(objData.GetValue("TITSLADueTracking"), VariantType.Boolean)
310:    End If

320:    If objData.dicList.ContainsKey("TITSLAResponseTracking") = True Then
330:        booSLAResponseOverDue = fncNZ(objData.GetValue("TITSLAResponseTracking"), VariantType.Boolean)
340:    End If

350:    If objData.dicList.ContainsKey("ServiceLevel") = True Then
360:        ServiceLevel = fncNZ(objData.GetValue("ServiceLevel"), VariantType.String)
370:    End If

380:    If objData.dicList.ContainsKey("AssociatedUsers") = True Then
390:        strAssociatedUsers = fncNZ(objData.GetValue("AssociatedUsers"), VariantType.String)
400:    End If

410:    If booResolved = True Then intResolved += 1

420:    If booRejected = True Then intRejected += 1

430:    Dim EmailIcon As String
        'Open Item
440:    If booRejected = True Then
450:        If booHasAttachments = False Then
460:            EmailIcon = "rejected"
470:        Else
480:            EmailIcon = "rejected_attach"
490:        End If
500:    ElseIf booResolved = True Then
510:        If booHasAttachments = False Then
520:            EmailIcon = "resolved"
530:        Else
540:            EmailIcon = "resolved_attach"
550:        End If
560:    Else
570:        If booHasAttachments = False Then
580:            EmailIcon = "open"
590:        Else
600:            EmailIcon = "open_attach"
610:        End If
            ' Only items that are neither rejected nor resolved are counted as open. Rejected wins
            ' over resolved when choosing the icon. A rejected item that is also resolved
            ' therefore adds to both intRejected and intResolved, and not to intOpen. The icon
            ' names chosen above are passed as image keys to Items.Add, so the list view's image
            ' list needs entries with those exact keys. Otherwise the row shows no picture.
            intOpen += 1
620:    End If

630:    Dim KeyList As String = objSelectedConfigureList.PrefixCode & "-" & objData.GetValue("ID")
640:    Dim strContent As String = ""
650:    Dim strTo As String = ""
660:    If objData.dicList.ContainsKey("To") Then
670:        strTo = fncNZ(objData.GetValue("To"), VariantType.String)
680:    End If
690:    strContent = fncNZ(objData.GetValue("SenderEmailAddress"), VariantType.String) & "|" & strTo & "|" & CInt(booResolved) & "|" & CInt(booRejected) & "|" & strAssociatedUsers & "|" & fncNZ(objData.GetValue("SenderName"), VariantType.String) & "|"

700:    Dim strGroupBy As String = ""
710:    strGroupBy = objData.GetValue("Subject")

720:    lvItem = lvResult.Items.Add(KeyList, strGroupBy, EmailIcon)

730:    strGroupBy = ""

        ' objSubItem is reused for every cell, and strGroupBy is reused as scratch for each cell's
        ' text after grouping is done. Cells follow the item text (Subject), then the ID cell
        ' named "ID", then one cell per CurrentChosenColumns value in dictionary order. Each cell
        ' is named after its key, and that order must match the column headers. Dates go through
        ' GetCuluturedDate and IsValidDate and show blank when invalid. ResolvedDate is blank
        ' while the item is unresolved. TimeSpent and Numeric or Currency custom fields show
        ' "0.00" when blank or a lone double quote. The SharePointList column joins the site URL,
        ' "/Lists/" and the list name.
        Dim objSubItem As ListViewItem.ListViewSubItem
        ' objStatusSubItem is found by the ProblemStatus column's index. Index 0 is the item's own
        ' text, so this relies on cell order matching column order. When the status text matches a
        ' team status with a non-empty colour, that colour is parsed with
        ' ColorTranslator.FromHtml, for example "#FF0000" gives red. The cell back colour is set
        ' to it, and the fore colour comes from IdealTextColor for contrast. An empty or unknown
        ' status leaves the cell with the row's colour.
        Dim objStatusSubItem As ListViewItem.ListViewSubItem
        ' Holds the ProblemStatus column header when the view has one. The header's text is set to
        ' centred on every added row, and the reference is cleared afterwards.
        Dim objCurrentCol As ColumnHeader

740:    If cmbGroupBy.Text <> LANG_NONE Then
750:        Select Case cmbGroupBy.Text
                ' Grouping runs only when the combo text is not LANG_NONE. AssignTo and SenderName
                ' values pass through GetUsersFromSharePointFieldValue, and ServiceLevel and
                ' SenderCompanyName are read only when their key exists. Any other choice gives
                ' "". An empty result becomes "[Empty]", so every row lands in a group once
                ' grouping is on. Row colouring later checks lapses only for unresolved,
                ' unrejected rows. Each check needs its date key, its tracking flag, a valid date
                ' and a positive minute DateDiff to Now; the two SLA checks also need a non-empty
                ' ServiceLevel. A due time of 09:00 checked at 09:01 gives 1 and counts as lapsed,
                ' while checking at exactly 09:00 gives 0 and does not.
                Case LANG_ASSIGN_TO
780:                strGroupBy = GetUsersFromSharePointFieldValue(objData.GetValue("AssignTo"))
790:            Case LANG_STATUS
800:                strGroupBy = objData.GetValue("ProblemStatus")
810:            Case LANG_PROBLEM_CATEGORY
820:                strGroupBy = objData.GetValue("ProblemCategory")
830:            Case LANG_PROBLEM_TYPE
840:                strGroupBy = objData.GetValue("ProblemType")
850:            Case LANG_SERVICE_LEVEL
860:                If objData.dicList.ContainsKey("ServiceLevel") = True Then
870:                    strGroupBy = objData.GetValue("ServiceLevel")
880:                End If
890:            Case LANG_CALLER
900:                strGroupBy = GetUsersFromSharePointFieldValue(objData.GetValue("SenderName"))
910:            Case LANG_COMPANY
920:                If objData.dicList.ContainsKey("SenderCompanyName") Then
930:                    strGroupBy = objData.GetValue("SenderCompanyName")
940:                End If
950:            Case Else
960:                strGroupBy = ""
970:        End Select

980:        If strGroupBy = "" Then strGroupBy = "[Empty]"

990:        If strGroupBy <> "" Then
1000:           AddToGroup(lvItem, strGroupBy)
1010:       End If
1020:   End If

1030:   objSubItem = Nothing
1040:   strGroupBy = ""

1050:   With lvItem
1060:       .Tag = objData.GetValue("ID")
1070:       strGroupBy = objSelectedConfigureList.PrefixCode & "-" & objData.GetValue("ID")

1080:       objSubItem = .SubItems.Add(strGroupBy)
1090:       objSubItem.Tag = strContent
1100:       objSubItem.Name = "ID"



1110:       For Each key As String In CurrentChosenColumns.DicList.Values

1120:           If key = "AssignTo" Then
1130:               strGroupBy = GetUsersFromSharePointFieldValue(objData.GetValue("AssignTo"))
1140:               objSubItem = .SubItems.Add(strGroupBy)
1150:           ElseIf key = "SenderName" Then
1160:               strGroupBy = GetUsersFromSharePointFieldValue(objData.GetValue("SenderName"))
1170:               objSubItem = .SubItems.Add(strGroupBy)
1180:           ElseIf key = "DueDate" Or key = "ResponseDate" Or key = "ResolvedDate" Then
1190:               dtmDate = mFileHandling.GetCuluturedDate(objData.GetValue(key))
1200:               If IsValidDate(dtmDate) = True Then

                        'Check if item is resolved
                        '--------------------------------------------------------------------------
1210:                   If key = "ResolvedDate" And booResolved = False Then
1220:                       objSubItem = .SubItems.Add("")
1230:                       strGroupBy = ""
1240:                   Else
1250:                       objSubItem = .SubItems.Add(dtmDate)
1260:                       strGroupBy = dtmDate
1270:                   End If

1280:               Else
1290:                   objSubItem = .SubItems.Add("")
1300:                   strGroupBy = ""
1310:               End If
1320:           ElseIf key = "TimeSpent" Then
                    'this field can not be null
1330:               If Trim(objData.GetValue("TimeSpent")) <> "" And Trim(objData.GetValue("TimeSpent")) <> Chr(34) Then
1340:                   strGroupBy = GetValidDoubleValue(objData.GetValue("TimeSpent"))
1350:                   objSubItem = .SubItems.Add(strGroupBy)
1360:               Else
1370:                   objSubItem = .SubItems.Add("0.00")
1380:                   strGroupBy = "0"
1390:               End If
1400:           ElseIf key = "Resolved" Then
1410:               objSubItem = .SubItems.Add(booResolved)
1420:               strGroupBy = booResolved
1430:           ElseIf key = "SharePointList" Then
1440:               strGroupBy = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName
1450:               objSubItem = .SubItems.Add(strGroupBy)
1460:           Else
                    'Check if Column is for custom field
                    '----------------------------------------------------
1470:               If objTeamSettings.objCustomFields.dicList.ContainsKey(key) = True Then
1480:                   objCustomField = objTeamSettings.objCustomFields.dicList(key)
1490:                   If objCustomField.Type = "Date/Time" Then
1500:                       dtmDate = mFileHandling.GetCuluturedDate(objData.GetValue(key))
1510:                       If IsValidDate(dtmDate) = True Then
1520:                           objSubItem = .SubItems.Add(dtmDate)
1530:                           strGroupBy = dtmDate
1540:                       Else
1550:                           objSubItem = .SubItems.Add("")
1560:                           strGroupBy = ""
1570:                       End If

1580:                   ElseIf objCustomField.Type = "Numeric" Or objCustomField.Type = "Currency" Then
                            'this field can not be null
1590:                       If Trim(objData.GetValue(key)) <> "" And Trim(objData.GetValue(key)) <> Chr(34) Then
1600:                           strGroupBy = GetValidDoubleValue(objData.GetValue(key))
1610:                           objSubItem = .SubItems.Add(strGroupBy)
1620:                       Else
1630:                           objSubItem = .SubItems.Add("0.00")
1640:                           strGroupBy = "0"
1650:                       End If
1660:                   ElseIf objCustomField.Type = "Yes/No" Then
1670:                       Dim booValue As Boolean = objData.GetValue(key)
1680:                       objSubItem = .SubItems.Add(booValue)
1690:                       strGroupBy = booValue
1700:                   Else
1710:                       strGroupBy = objData.GetValue(key)
1720:                       objSubItem = .SubItems.Add(strGroupBy)
1730:                   End If
1740:               Else
1750:                   strGroupBy = objData.GetValue(key)
1760:                   objSubItem = .SubItems.Add(strGroupBy)
1770:               End If
1780:           End If
1790:           objSubItem.Name = key

1800:       Next

1810:   End With

1820:   If booRejected = True Then
1830:       Dim booIsRejected As Boolean
1840:       If objData.dicList.ContainsKey("Rejected") Then
1850:           booIsRejected = True
1860:       End If

1870:       If booIsRejected = True And booResolved = True Then
1880:           SetBackColor(lvItem, RejectedColor, ResolvedColor)
1890:       ElseIf booIsRejected = True Then
1900:           SetBackColor(lvItem, RejectedColor)
1910:       End If
1920:   ElseIf booResolved = False Then
1930:       Dim booDueLapsed As Boolean
1940:       Dim booResponseLapsed As Boolean
1950:       Dim booSLADueLapsed As Boolean
1960:       Dim booSLAResponseLapsed As Boolean
            'Check for due date lapse
            'IMPORTANT: BreachLevelSLA is calculation base on reading ResponseDate and DueData values. However if the team settings uses another value other than DueDate and ResponseDate for DueDate or ResponseDate then there is breadth has not been reached. However the values will be shown in the view based on the columns selected by the team. Therefore when breach level calculation or SLA breach calculation dates be based on respose date and due date value and not on the user selected date field. IT IS A MUST THAT that both the Response date and Due date columns have to be selcted , else color coding will not be seen.
            '                    ****************************         *****************************
            'Was a date entered for Response Date and is response date due
            '----------------------------------------------------------------------
1970:       If objData.dicList.ContainsKey("ResponseDate") = True And booResolvedDateLapse = True Then
1980:           dtmDate = mFileHandling.GetCuluturedDate(objData.GetValue("ResponseDate"))
1990:           If IsValidDate(dtmDate) = True Then
                    'If the return value is larger than 0 then the now value that becomes the reference is larger and response date is past due date as it is older
                    'Therefore return larger than zero means overdue
                    '--------------------------------------------------------------------------------------------------------------------------------------------
2000:               If DateDiff(DateInterval.Minute, dtmDate, Now) > 0 Then
2010:                   booResponseLapsed = True
2020:                   intResponseDateLapseTotal += 1
2030:               End If
2040:           End If
2050:       End If

            'Was a date entered for Due Date and is Due date due
            '----------------------------------------------------------------------
2060:       If objData.dicList.ContainsKey("DueDate") = True And booDueDateLapse = True Then
2070:           dtmDate = mFileHandling.GetCuluturedDate(objData.GetValue("DueDate"))
2080:           If IsValidDate(dtmDate) = True Then
                    'If the return value is larger than 0 then the now value that becomes the reference is larger and due date is past due date as it is older
                    'Therefore return larger than zero means overdue
                    '--------------------------------------------------------------------------------------------------------------------------------------------
2090:               If DateDiff(DateInterval.Minute, dtmDate, Now) > 0 Then
2100:                   booDueLapsed = True
2110:                   intDueDateLapseTotal += 1
2120:               End If
2130:           End If
2140:       End If

            'Was a date entered for Response Date and is SLA Response due
            '----------------------------------------------------------------------
2150:       If objData.dicList.ContainsKey("ResponseDate") = True And ServiceLevel <> "" And booSLAResponseOverDue = True Then
2160:           dtmDate = mFileHandling.GetCuluturedDate(objData.GetValue("ResponseDate"))
2170:           If IsValidDate(dtmDate) = True Then
                    'If the return value is larger than 0 then the now value that becomes the reference is larger and SLA Response is past due date as it is older
                    'Therefore return larger than zero means overdue
                    '--------------------------------------------------------------------------------------------------------------------------------------------
2180:               If DateDiff(DateInterval.Minute, dtmDate, Now) > 0 Then
2190:                   booSLAResponseLapsed = True
2200:                   intSLABreachResponseTimeTotal += 1
2210:               End If
2220:           End If
2230:       End If

            'Was a date entered for Due Date and is SLA Due due
            '----------------------------------------------------------------------
2240:       If objData.dicList.ContainsKey("DueDate") = True And ServiceLevel <> "" And booSLAOverDue = True Then
2250:           dtmDate = mFileHandling.GetCuluturedDate(objData.GetValue("DueDate"))
2260:           If IsValidDate(dtmDate) = True Then
                    'If the return value is larger than 0 then the now value that becomes the reference is larger and SLA Due is past due date as it is older
                    'Therefore return larger than zero means overdue
                    '--------------------------------------------------------------------------------------------------------------------------------------------
2270:               If DateDiff(DateInterval.Minute, dtmDate, Now) > 0 Then
2280:                   booSLADueLapsed = True
2290:                   intSLABreachDueTimeTotal += 1
2300:               End If
2310:           End If
2320:       End If

2330:       If booSLAResponseLapsed = True And booSLADueLapsed = True And booDueLapsed = True And booResponseLapsed = True Then
2340:           SetBackColor(lvItem, SLABreachResponseTimeColor, SLABreachDueTimeColor, ResponseTimeLapseColor, DueTimeLapseColor)
2350:       ElseIf booSLAResponseLapsed = True And booSLADueLapsed = True And booDueLapsed = True Then
2360:           SetBackColor(lvItem, SLABreachResponseTimeColor, SLABreachDueTimeColor, DueTimeLapseColor)
2370:       ElseIf booSLAResponseLapsed = True And booSLADueLapsed = True And booResponseLapsed = True Then
2380:           SetBackColor(lvItem, SLABreachResponseTimeColor, SLABreachDueTimeColor, ResponseTimeLapseColor)
2390:       ElseIf booDueLapsed = True And booSLADueLapsed = True And booResponseLapsed = True Then
2400:           SetBackColor(lvItem, SLABreachDueTimeColor, DueTimeLapseColor, ResponseTimeLapseColor)
2410:       ElseIf booDueLapsed = True And booSLAResponseLapsed = True And booResponseLapsed = True Then
2420:           SetBackColor(lvItem, SLABreachResponseTimeColor, DueTimeLapseColor, ResponseTimeLapseColor)
2430:       ElseIf booDueLapsed = True And booSLAResponseLapsed = True And booResponseLapsed = True Then
2440:           SetBackColor(lvItem, SLABreachResponseTimeColor, DueTimeLapseColor, ResponseTimeLapseColor)
2450:       ElseIf booSLAResponseLapsed = True And booSLADueLapsed = True Then
2460:           SetBackColor(lvItem, SLABreachResponseTimeColor, SLABreachDueTimeColor)
2470:       ElseIf booSLAResponseLapsed = True And booResponseLapsed = True Then
2480:           SetBackColor(lvItem, SLABreachResponseTimeColor, ResponseTimeLapseColor)
2490:       ElseIf booSLAResponseLapsed = True And booDueLapsed = True Then
2500:           SetBackColor(lvItem, SLABreachResponseTimeColor, DueTimeLapseColor)
2510:       ElseIf booSLADueLapsed = True And booDueLapsed = True Then
2520:           SetBackColor(lvItem, SLABreachDueTimeColor, DueTimeLapseColor)
2530:       ElseIf booSLADueLapsed = True And booResponseLapsed = True Then
2540:           SetBackColor(lvItem, SLABreachDueTimeColor, ResponseTimeLapseColor)
2550:       ElseIf booResponseLapsed = True And booDueLapsed = True Then
2560:           SetBackColor(lvItem, ResponseTimeLapseColor, DueTimeLapseColor)
2570:       ElseIf booResponseLapsed = True Then
2580:           SetBackColor(lvItem, ResponseTimeLapseColor)
2590:       ElseIf booDueLapsed = True Then
2600:           SetBackColor(lvItem, DueTimeLapseColor)
2610:       ElseIf booSLAResponseLapsed = True Then
2620:           SetBackColor(lvItem, SLABreachResponseTimeColor)
2630:       ElseIf booSLADueLapsed = True Then
2640:           SetBackColor(lvItem, SLABreachDueTimeColor)
2650:       End If
2660:   ElseIf booResolved = True Then
2670:       SetBackColor(lvItem, ResolvedColor)
2680:   End If

2690:   objStatusSubItem = Nothing

2700:   Dim intIndex2 As Integer
2710:   intIndex2 = 0

2720:   If lvResult.Columns.ContainsKey("ProblemStatus") Then
2730:       objCurrentCol = lvResult.Columns.Item("ProblemStatus")
2740:       If objCurrentCol IsNot Nothing Then
2750:           objCurrentCol.TextAlign = HorizontalAlignment.Center
2760:           intIndex2 = lvResult.Columns.Item("ProblemStatus").Index
2770:           objStatusSubItem = lvItem.SubItems(intIndex2)

2780:           If objStatusSubItem IsNot Nothing Then
2790:               If objStatusSubItem.Text <> "" Then
2800:                   If objTeamSettings.dicProblemStatuses.dicList.ContainsKey(objStatusSubItem.Text) Then
2830:                       Dim objStatusHelper As cStatus = objTeamSettings.dicProblemStatuses.dicList(objStatusSubItem.Text)
2840:                       If objStatusHelper IsNot Nothing Then
2850:                           If objStatusHelper.Color <> "" Then
2860:                               Dim objColor As Color = System.Drawing.ColorTranslator.FromHtml(objStatusHelper.Color)
2870:                               SetSingleCellBackColor(lvItem, objStatusSubItem, objColor)
2880:                               SetSingleCellForeColor(lvItem, objStatusSubItem, mFileHandling.IdealTextColor(objColor))
2890:                           End If
2900:                       End If
2910:                   End If
2920:               End If
2930:           End If
2940:       End If
2950:       objCurrentCol = Nothing
2960:   End If
2970:   objStatusSubItem = Nothing
2980:   lvItem = Nothing

2990:   Exit Sub

' Because the body uses numbered lines with On Error GoTo, Erl reports the last numbered line
' reached before the error. That number is passed with the Err object and the label
' "Search.AddToView" to subGlobalErrorHandler. The method then ends, so a row may already be in
' the list with only some of its cells, grouping or colours applied.
ErrorHandler:
3000:   subGlobalErrorHandler(Err, Erl, "Search.AddToView", "")
    End Sub

End Class
