' Builds and manages the rows of the search result list `lvResult`. `subAddValuesToList` turns one
' `cSearchData` record into a row. It picks a status image, fills the subitems for the chosen
' columns, and can place the row in a group. It colours the row by rejected, resolved, overdue and
' SLA state, and colours the problem status cell. Each call also adds to form-level totals
' (`intResolved`, `intRejected`, `intOpen` and the four lapse totals), so those totals cover every
' record added since they were last set. The smaller helpers read the operator combo and count or
' set the row selection. Every method sends runtime errors to
' `modErrorHandling.subGlobalErrorHandler` along with `Erl`.
Imports System.Threading.Thread
Imports PeldeNor.Ctx.ChkCmbBx
Imports PeldeNor.TeamIssueTrackerHelper
Imports FarPoint.Win.Spread.CellType

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one row per call. Records with no entries, or with neither "ID" nor "Subject", are
    ''' skipped. The row key is `PrefixCode` &amp; "-" &amp; ID, its text is the Subject, and its
    ''' image key comes from `strStatusValue`. After grouping and subitems, rejected rows are
    ''' coloured as rejected, unresolved rows by their date lapses, and resolved rows as resolved.
    ''' Last, if a "ProblemStatus" column exists, that cell takes the colour of its matching status.
    ''' </summary>
    Public Sub subAddValuesToList(ByVal objData As cSearchData, ByVal intKey As Long)
10:     On Error GoTo CATCH_ERROR
20:     Dim lvItem As ListViewItem
30:     Dim dteValue As Date = Nothing
40:     Dim objCition_field_db As cCustomField = Nothing
50:     Dim blnRejected As Boolean = False
60:     Dim TobeRejected As Boolean = False
70:     Dim NewResolved As Boolean
        ' `Attachments` chooses between the plain image key and its "_attach" variant, whatever
        ' the record's status.
        Dim Attachments As Boolean
90:     Dim NewTITDueDateTracking As Boolean = False
100:    Dim NewTITResponseDateTracking As Boolean = False
110:    Dim NewTITSLADueTracking As Boolean = False
120:    Dim NewTITSLAResponseTracking As Boolean = False
130:    Dim strServiceLevel As String = ""
        ' The four lapse flags are only set in the branch for rows that are neither rejected nor
        ' resolved. They default to False, so rejected or resolved rows never add to the lapse
        ' totals or get lapse colours.
        Dim ResponseTimeLapse As Boolean
        Dim DueTimeLapse As Boolean
        ' The SLA flags also need a non-empty `strServiceLevel` and their own SLA tracking flag.
        ' All four flags use a minute `DateDiff` against `Now` that must be above zero. For
        ' example, a due date of 10:00 read at 10:01 counts as lapsed, but read at 10:00:30 it
        ' gives 0 and does not. The colour chain tests larger combinations first, so each mix of
        ' set flags passes exactly those flags' colours to `SetBackColor`.
        Dim SLABreachDueTime As Boolean
        Dim SLABreachResponseTime As Boolean

        ' Rejected wins over resolved, and only rows that are neither count as open. A rejected
        ' record with attachments gets the key "rejected_attach".
        Dim strStatusValue As String
        ' Holds a "Yes/No" custom field after implicit conversion to Boolean, so its cell shows
        ' "True" or "False".
        Dim varOpenValue As Boolean
        ' Joined with pipes and ending in one: sender address, To, `CInt` of resolved, `CInt` of
        ' rejected. VB's `CInt(True)` is -1, so a resolved, unrejected record gives
        ' "sender|to|-1|0|".
        Dim strHistoryFields As String

        'if 0 item proceed to the next item
160:    If objData.dicList.Count = 0 Then
            ' Leaving here, before any counter changes, means an empty record adds nothing to any
            ' total.
            Exit Sub
        End If

170:    If Not objData.dicList.ContainsKey("ID") And Not objData.dicList.ContainsKey("Subject") Then
180:        Exit Sub
190:    End If

        'Get resolved or closed value of data
200:    NewResolved = fncNZ(objData.GetValue("Resolved"), VariantType.Boolean)
210:    Attachments = objData.HasAttachments

220:    If objData.dicList.ContainsKey("Rejected") Then
            'Variable to get the value of reject status
230:        blnRejected = fncNZ(objData.GetValue("Rejected"), VariantType.Boolean)
240:    End If

250:    If objData.dicList.ContainsKey("TITDueDateTracking") Then
            'Variable to get the value of Due Date
260:        NewTITDueDateTracking = fncNZ(objData.GetValue("TITDueDateTracking"), VariantType.Boolean)
270:    End If

280:    If objData.dicList.ContainsKey("TITResponseDateTracking") Then
            'Variable to get the value of Date
290:        NewTITResponseDateTracking = fncNZ(objData.GetValue("TITResponseDateTracking"), VariantType.Boolean)
300:    End If

310:    If objData.dicList.ContainsKey("TITSLADueTracking") Then
            'Variable to get the value of SLA due date tracking
320:        NewTITSLADueTracking = fncNZ(objData.GetValue("TITSLADueTracking"), VariantType.Boolean)
330:    End If

340:    If objData.dicList.ContainsKey("TITSLAResponseTracking") Then
            'Variable to get the value of SLA Response tracking
350:        NewTITSLAResponseTracking = fncNZ(objData.GetValue("TITSLAResponseTracking"), VariantType.Boolean)
360:    End If

370:    If objData.dicList.ContainsKey("ServiceLevel") Then
            'Variable to get the value of  servicel level
380:        strServiceLevel = fncNZ(objData.GetValue("ServiceLevel"), VariantType.String)
390:    End If

        ' Resolved and rejected are counted separately. A record that is both adds to
        ' `intResolved` and `intRejected`, but not to `intOpen`, since that only rises in the
        ' final Else of the status choice.
        If NewResolved = True Then
            intResolved = intResolved + 1
        End If

        If blnRejected = True Then
            intRejected = intRejected + 1
        End If

        'if email is resolved follow the given status
410:    If blnRejected = True Then
420:        If Attachments = False Then
430:            strStatusValue = "rejected"
440:        Else
450:            strStatusValue = "rejected_attach"
460:        End If
480:    ElseIf NewResolved = True Then
490:        If Attachments = False Then
500:            strStatusValue = "resolved"
510:        Else
520:            strStatusValue = "resolved_attach"
530:        End If
550:    Else
560:        If Attachments = False Then
570:            strStatusValue = "open"
580:        Else
590:            strStatusValue = "open_attach"
600:        End If
610:        intOpen = intOpen + 1
620:    End If

        'Create listboxitem
630:    Dim myID As String = objSelectedConfigureList.PrefixCode & "-" & objData.GetValue("ID")

640:    strHistoryFields = ""
650:    Dim strTo As String = ""
660:    If objData.dicList.ContainsKey("To") Then
670:        strTo = fncNZ(objData.GetValue("To"), VariantType.String)
680:    End If

690:    strHistoryFields = fncNZ(objData.GetValue("SenderEmailAddress"), VariantType.String) & "|" & strTo & "|" & CInt(NewResolved) & "|" & CInt(blnRejected) & "|"

700:    Dim strData As String = ""

710:    strData = objData.GetValue("Subject")

720:    lvItem = lvResult.Items.Add(myID, strData, strStatusValue)

        ' Cleared so the Subject already used as the row text does not become the group name when
        ' no case matches.
        strData = ""

        ' Grouping uses the combo's visible text and compares it to the language constants, so the
        ' texts must match exactly for a case to fire.
        If cmbGroupBy.Text <> LANG_NONE Then
740:        Select Case cmbGroupBy.Text
                ' The group name is the configured list's site URL, passed through
                ' `fncClearEndSlash`, followed by " - " and the list name. Every row of the same
                ' list lands in one group.
                Case LANG_SHAREPOINT_SITE & " - " & LANG_SHAREPOINT_LIST
750:                strData = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & " - " & objSelectedConfigureList.ListName
760:
                ' The group name is whatever `mSharePoint.GetUsersFromSharePointFieldValue`
                ' returns for the raw AssignTo value. The AssignTo column below uses the same
                ' conversion, so groups and cells show the same text.
                Case LANG_ASSIGN_TO
770:                strData = mSharePoint.GetUsersFromSharePointFieldValue(objData.GetValue("AssignTo"))
780:
                ' Status, category and type call `GetValue` without a `ContainsKey` check, unlike
                ' the service level and company cases.
                Case LANG_STATUS
790:                strData = objData.GetValue("ProblemStatus")
800:
                Case LANG_PROBLEM_CATEGORY
810:                strData = objData.GetValue("ProblemCategory")
820:
                Case LANG_PROBLEM_TYPE
830:                strData = objData.GetValue("ProblemType")
840:
                ' Only read when the key is present. Otherwise the name stays empty and the row
                ' goes to "[Empty]".
                Case LANG_SERVICE_LEVEL
850:                If objData.dicList.ContainsKey("ServiceLevel") Then
860:                    strData = objData.GetValue("ServiceLevel")
870:                End If
880:
                ' The caller group converts SenderName the same way as the Caller column below.
                Case LANG_CALLER
890:                strData = mSharePoint.GetUsersFromSharePointFieldValue(objData.GetValue("SenderName"))
900:
                Case LANG_COMPANY
910:                If objData.dicList.ContainsKey("SenderCompanyName") Then
920:                    strData = objData.GetValue("SenderCompanyName")
930:                End If
                ' Combo text that matches no case also ends in the "[Empty]" group.
                Case Else
                    strData = ""
940:        End Select

            ' Once grouping is on, a row with no value still goes into a group named "[Empty]"
            ' rather than staying ungrouped.
            If strData = "" Then
                strData = "[Empty]"
            End If

950:        If strData <> "" Then
960:            Call AddToGroup(lvItem, strData)
970:        End If

        End If

        'Add text to the sub items
        Dim CurrentSubItem As ListViewItem.ListViewSubItem = Nothing

980:    strData = "" 'Variable to get the value of text values
990:    With lvItem
1000:       .Tag = objData.GetValue("ID")

1010:       strData = objSelectedConfigureList.PrefixCode & "-" & objData.GetValue("ID")
1020:       CurrentSubItem = .SubItems.Add(strData)
            ' The ticket ID subitem carries the pipe-joined history string in its Tag, apart from
            ' the row's own Tag, which holds the bare ID.
            CurrentSubItem.Tag = strHistoryFields
            ' Named after its column ("TicketID"): the report reads each cell by its column's name.
            CurrentSubItem.Name = "TicketID"

1040:       For Each strFieldName As String In CurrentChosenColumns.DicList.Values
1050:           If strFieldName = "AssignTo" Then
1060:               strData = mSharePoint.GetUsersFromSharePointFieldValue(objData.GetValue("AssignTo"))
1070:               CurrentSubItem = .SubItems.Add(strData)
1080:           ElseIf strFieldName = "SenderName" Then
1090:               strData = mSharePoint.GetUsersFromSharePointFieldValue(objData.GetValue("SenderName"))
1100:               CurrentSubItem = .SubItems.Add(strData)
1110:           ElseIf strFieldName = "DueDate" Or strFieldName = "ResponseDate" Or strFieldName = "ResolvedDate" Then
1120:               dteValue = mFileHandling.GetCuluturedDate(objData.GetValue(strFieldName))

1130:               If mFileHandling.IsValidDate(dteValue) = True Then
1140:                   CurrentSubItem = .SubItems.Add(CStr(dteValue))
1150:                   strData = CStr(dteValue)
1160:               Else
1170:                   CurrentSubItem = .SubItems.Add("")
1180:                   strData = ""
1190:               End If

1200:           ElseIf strFieldName = "TimeSpent" Then
1210:               If Trim(objData.GetValue("TimeSpent")) <> "" And Trim(objData.GetValue("TimeSpent")) <> Chr(34) Then
1220:                   strData = GetValidDoubleValue(objData.GetValue("TimeSpent"))
1230:                   CurrentSubItem = .SubItems.Add(strData)
1240:               Else
1250:                   CurrentSubItem = .SubItems.Add("0.00")
1260:                   strData = "0"
1270:               End If
1280:           ElseIf strFieldName = "Resolved" Then
1290:               CurrentSubItem = .SubItems.Add(CStr(NewResolved))
1300:               strData = CStr(NewResolved)
1310:           ElseIf strFieldName = "SharePointList" Then
1320:               strData = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName
1330:               CurrentSubItem = .SubItems.Add(strData)
1340:           Else
1350:               If mVariables.objTeamSettings.objCustomFields.dicList.ContainsKey(strFieldName) = True Then
1360:                   objCition_field_db = mVariables.objTeamSettings.objCustomFields.dicList.Item(strFieldName)

1370:                   If objCition_field_db.Type = "Date/Time" Then
1380:                       dteValue = mFileHandling.GetCuluturedDate(objData.GetValue(strFieldName))

1390:                       If mFileHandling.IsValidDate(dteValue) = True Then
1400:                           CurrentSubItem = .SubItems.Add(CStr(dteValue))
1410:                           strData = CStr(dteValue)
1420:                       Else
1430:                           CurrentSubItem = .SubItems.Add("")
1440:                           strData = ""
1450:                       End If
1460:                   ElseIf objCition_field_db.Type = "Numeric" Or objCition_field_db.Type = "Currency" Then
1470:                       If Trim(objData.GetValue(strFieldName)) <> "" And Trim(objData.GetValue(strFieldName)) <> Chr(34) Then
1480:                           strData = CStr(GetValidDoubleValue(objData.GetValue(strFieldName)))
1490:                           CurrentSubItem = .SubItems.Add(strData)
1500:                       Else
1510:                           CurrentSubItem = .SubItems.Add("0.00")
1520:                           strData = "0"
1530:                       End If
1540:                   ElseIf objCition_field_db.Type = "Yes/No" Then
1550:                       varOpenValue = objData.GetValue(strFieldName)
1560:                       CurrentSubItem = .SubItems.Add(CStr(varOpenValue))
1570:                       strData = CStr(varOpenValue)
1580:                   Else
1590:                       strData = objData.GetValue(strFieldName)
1600:                       CurrentSubItem = .SubItems.Add(strData)
1610:                   End If
1620:               Else
1630:                   strData = objData.GetValue(strFieldName)
1640:                   CurrentSubItem = .SubItems.Add(strData)
1650:               End If
1660:           End If

                ' Every branch above sets `CurrentSubItem`, so the name goes on the cell just
                ' added. Before that, dates that `IsValidDate` rejects show an empty cell. A
                ' TimeSpent or numeric/currency custom field that is blank or a lone double quote
                ' shows "0.00", while `strData` holds "0".
                CurrentSubItem.Name = strFieldName
1680:       Next
1690:   End With

1710:   If blnRejected = True Then
            'check reject status
1730:       If objData.dicList.ContainsKey("Rejected") Then
1740:           TobeRejected = True
1750:       End If

1760:       If TobeRejected = True And NewResolved = True Then
1770:           Call SetBackColor(lvItem, RejectedColor, ResolvedColor)
1780:       ElseIf TobeRejected = True Then
1790:           Call SetBackColor(lvItem, RejectedColor)
1800:       End If
1810:   ElseIf NewResolved = False Then

            'Check the  response and due time lapses
            'TEAM-67--------------------------------------------------

            'Response time and due time color changes
1860:       If objData.dicList.ContainsKey("ResponseDate") And NewTITResponseDateTracking = True Then
1870:           dteValue = mFileHandling.GetCuluturedDate(objData.GetValue("ResponseDate"))

1880:           If mFileHandling.IsValidDate(dteValue) = True Then
1890:               If DateDiff(DateInterval.Minute, dteValue, Now) > 0 Then
1900:                   ResponseTimeLapse = True

1910:                   intResponseDateLapseTotal = intResponseDateLapseTotal + 1

1920:               End If
1930:           End If
1940:       End If

1950:       If objData.dicList.ContainsKey("DueDate") And NewTITDueDateTracking = True Then
1960:           dteValue = mFileHandling.GetCuluturedDate(objData.GetValue("DueDate"))

1970:           If mFileHandling.IsValidDate(dteValue) = True Then

1980:               If DateDiff(DateInterval.Minute, dteValue, Now) > 0 Then

1990:                   DueTimeLapse = True

2000:                   intDueDateLapseTotal = intDueDateLapseTotal + 1
2010:               End If
2020:           End If
2030:       End If

            'SLA Response time lapse

2040:       If objData.dicList.ContainsKey("ResponseDate") And Not strServiceLevel = "" And NewTITSLAResponseTracking = True Then
2050:           dteValue = mFileHandling.GetCuluturedDate(objData.GetValue("ResponseDate"))

2060:           If mFileHandling.IsValidDate(dteValue) = True Then
2070:               If DateDiff(DateInterval.Minute, dteValue, Now) > 0 Then
2080:                   SLABreachResponseTime = True

2090:                   intSLABreachResponseTimeTotal = intSLABreachResponseTimeTotal + 1
2100:               End If
2110:           End If
2120:       End If

2130:       If objData.dicList.ContainsKey("DueDate") And Not strServiceLevel = "" And NewTITSLADueTracking = True Then
2140:           dteValue = mFileHandling.GetCuluturedDate(objData.GetValue("DueDate"))

2150:           If mFileHandling.IsValidDate(dteValue) = True Then
2160:               If DateDiff(DateInterval.Minute, dteValue, Now) > 0 Then
2170:                   SLABreachDueTime = True

2180:                   intSLABreachDueTimeTotal = intSLABreachDueTimeTotal + 1

2190:               End If
2200:           End If
2210:       End If

            'SLA Response time and Due time change
            'End SLA and

            'create color selections
2220:       If SLABreachResponseTime = True And SLABreachDueTime = True And DueTimeLapse = True And ResponseTimeLapse = True Then
2230:           Call SetBackColor(lvItem, SLABreachResponseTimeColor, SLABreachDueTimeColor, ResponseTimeLapseColor, DueTimeLapseColor)
2240:       ElseIf SLABreachResponseTime = True And SLABreachDueTime = True And DueTimeLapse = True Then
2250:           Call SetBackColor(lvItem, SLABreachResponseTimeColor, SLABreachDueTimeColor, DueTimeLapseColor)
2260:       ElseIf SLABreachResponseTime = True And SLABreachDueTime = True And ResponseTimeLapse = True Then
2270:           Call SetBackColor(lvItem, SLABreachResponseTimeColor, SLABreachDueTimeColor, ResponseTimeLapseColor)
2280:       ElseIf DueTimeLapse = True And SLABreachDueTime = True And ResponseTimeLapse = True Then
2290:           Call SetBackColor(lvItem, SLABreachDueTimeColor, DueTimeLapseColor, ResponseTimeLapseColor)
2300:       ElseIf DueTimeLapse = True And SLABreachResponseTime = True And ResponseTimeLapse = True Then
2310:           Call SetBackColor(lvItem, SLABreachResponseTimeColor, DueTimeLapseColor, ResponseTimeLapseColor)
2340:       ElseIf SLABreachResponseTime = True And SLABreachDueTime = True Then
2350:           Call SetBackColor(lvItem, SLABreachResponseTimeColor, SLABreachDueTimeColor)
2360:       ElseIf SLABreachResponseTime = True And ResponseTimeLapse = True Then
2370:           Call SetBackColor(lvItem, SLABreachResponseTimeColor, ResponseTimeLapseColor)
2380:       ElseIf SLABreachResponseTime = True And DueTimeLapse = True Then
2390:           Call SetBackColor(lvItem, SLABreachResponseTimeColor, DueTimeLapseColor)
2400:       ElseIf SLABreachDueTime = True And DueTimeLapse = True Then
2410:           Call SetBackColor(lvItem, SLABreachDueTimeColor, DueTimeLapseColor)
2420:       ElseIf SLABreachDueTime = True And ResponseTimeLapse = True Then
2430:           Call SetBackColor(lvItem, SLABreachDueTimeColor, ResponseTimeLapseColor)
2440:       ElseIf ResponseTimeLapse = True And DueTimeLapse = True Then
2450:           Call SetBackColor(lvItem, ResponseTimeLapseColor, DueTimeLapseColor)
2460:       ElseIf ResponseTimeLapse = True Then
2470:           Call SetBackColor(lvItem, ResponseTimeLapseColor)
2480:       ElseIf DueTimeLapse = True Then
2490:           Call SetBackColor(lvItem, DueTimeLapseColor)
2500:       ElseIf SLABreachResponseTime = True Then
2510:           Call SetBackColor(lvItem, SLABreachResponseTimeColor)
2520:       ElseIf SLABreachDueTime = True Then
2530:           Call SetBackColor(lvItem, SLABreachDueTimeColor)
2540:       End If

            'TEAM-67--------------------------------------------------
2550:   ElseIf NewResolved = True Then
2560:       Call SetBackColor(lvItem, ResolvedColor)
2570:   End If

        'SetProblem Status cell color

2580:   CurrentSubItem = Nothing
2590:   Dim ThisColumn As ColumnHeader = Nothing
2600:   Dim ThisIndex As Integer = 0

2610:   If lvResult.Columns.ContainsKey("ProblemStatus") Then
2620:       ThisColumn = lvResult.Columns("ProblemStatus")

2630:       If Not ThisColumn Is Nothing Then
2640:           ThisColumn.TextAlign = HorizontalAlignment.Center

2650:           ThisIndex = lvResult.Columns("ProblemStatus").Index
2660:           CurrentSubItem = lvItem.SubItems.Item(ThisIndex)

2670:           If Not CurrentSubItem Is Nothing Then

2680:               If CurrentSubItem.Text <> "" Then
2690:                   If objTeamSettings.dicProblemStatuses.dicList.ContainsKey(CurrentSubItem.Text) Then

2720:                       Dim CurrentStatus As cStatus = objTeamSettings.dicProblemStatuses.dicList(CurrentSubItem.Text)

2730:                       If Not CurrentStatus Is Nothing Then

2740:                           If CurrentStatus.Color <> "" Then
2750:                               Dim objColorColumn As Color = ColorTranslator.FromHtml(CurrentStatus.Color)
2760:                               Call SetSingleCellBackColor(lvItem, CurrentSubItem, objColorColumn)
                                    ' The status colour is read with `ColorTranslator.FromHtml`,
                                    ' so a value like "#FF0000" gives red. The text colour comes
                                    ' from `mFileHandling.IdealTextColor` of that background.
                                    Call SetSingleCellForeColor(lvItem, CurrentSubItem, mFileHandling.IdealTextColor(objColorColumn))

2770:                           End If
2780:                       End If
2790:                   End If
2800:               End If
2810:           End If
2820:       End If

2830:       ThisColumn = Nothing
2840:   End If

2850:   CurrentSubItem = Nothing
2860:   lvItem = Nothing

2880:   Exit Sub

' Any runtime error jumps here with `Erl` giving the last numbered label passed. The row may
' already be in `lvResult` by then, since it is added before its subitems and colours.
CATCH_ERROR:
2890:   Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.AddToView", "")

    End Sub

    ''' <summary>
    ''' Returns the operator combo's text as shown. If an error occurs first, the function returns
    ''' its default value.
    ''' </summary>
    Public Function GetOperatorSymbol() As String
10:     On Error GoTo CATCH_ERROR

30:     GetOperatorSymbol = cboOperators.Text

        ' Stops the normal path before it runs into the handler below.
        Exit Function
' The error is reported under a different source name than the other methods in this form use.
CATCH_ERROR:
180:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Addin.GetOperatorSymbol", "")
    End Function

    ''' <summary>
    ''' Counts selected rows by scanning every item. If an error stops the scan, the function
    ''' returns its default of 0, because the result is only assigned after the loop.
    ''' </summary>
    Private Function TotalSelectedItems() As Long
10:     On Error GoTo CATCH_ERROR

30:     Dim lngReturn As Long = 0

40:     If lvResult.Items.Count > 0 Then
            ' `Dim` inside the If block limits the variable's scope, so each call starts with a
            ' fresh, empty reference.
            Dim objItem As ListViewItem
50:         For Each objItem In lvResult.Items
60:             If objItem.Selected = True Then
70:                 lngReturn = lngReturn + 1
80:             End If
90:         Next
100:    End If

110:    TotalSelectedItems = lngReturn

120:    Exit Function
' Passes the error and `Erl` on to the shared handler. The count returned is then 0.
CATCH_ERROR:
130:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.TotalSelectedItems", "")
    End Function

    ''' <summary>
    ''' Sets the `Selected` property, not `Checked`, of every row. True selects all rows and False
    ''' clears the selection. An empty list is left untouched.
    ''' </summary>
    Private Sub CheckAllItems(ByVal blnCheck As Boolean)
10:     On Error GoTo CATCH_ERROR

30:     If lvResult.Items.Count > 0 Then
            ' Starts as `Nothing` and is then set by `For Each` to each item in turn.
            Dim objItem As ListViewItem = Nothing
40:         For Each objItem In lvResult.Items
50:             objItem.Selected = blnCheck
60:         Next
70:     End If

80:     Exit Sub
' Passes any error raised while changing the selection to the shared handler along with `Erl`.
CATCH_ERROR:
90:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.CheckAllItems", "")
    End Sub

End Class
