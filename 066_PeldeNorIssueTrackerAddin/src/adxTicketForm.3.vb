' Fills the Outlook ticket form from the ticket's user-defined fields in objFields, then decides
' which controls are shown or enabled. Each value is read by field name through
' mOutlookCode.funcGetUserDefinedFieldValue, mostly wrapped in mCommonCodes.fncNZ. The value is
' stored both in form-level variables such as strProblemStatus, TicketID or AssignedTechnicians
' and in the matching controls. Team-wide settings in objTeamSettings supply the configured
' SharePoint lists, the category-to-type lists, status colours, technicians and the flags that
' lock fields, while cUISettings supplies the saved layout side. blnJustLoaded is True for most of
' the load and is cleared near the end. The grid is built only if GridLoaded is still False.
Imports Microsoft.SharePoint.Client
Imports Microsoft.Office.Interop
Imports adxOutLook = AddinExpress.OL
Imports AddinExpress.OL
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports Microsoft.VisualBasic
Imports AddinExpress.OL.ADXOlForm


Imports PeldeNor.IssueTrackerHelper
Partial Public Class adxTicketForm
    Inherits ADXOlForm
    ''' <summary>
    ''' Order matters here. TicketMode is read first because it picks txtSite or cboLists, controls
    ''' the reject panel and decides whether the lock-down flags apply. The configured list is
    ''' resolved before subAddListsToComboBox and SetupCaptions run. Each date uses a companion "S"
    ''' string field: if that field holds text, the date is shown as is. Otherwise the date is shown
    ''' only when it is not Nothing and passes IsValidDate; if not, both pickers are blanked with a
    ''' custom format of a single space. A missing list key leaves objConfiguredList unchanged. A
    ''' Nothing technician set is replaced by an empty cTechnicians.
    ''' </summary>
    Private Sub LoadDataToForm()
        ' Passed with Err and Erl to subGlobalErrorHandler at L0, so a failure is reported against
        ' this procedure's name rather than a generic one.
        Const strProcName As String = "adxTicketForm.LoadDataToForm"

10:     On Error GoTo L0

30:     objUISettings = New cUISettings
40:     objUISettings.ReadTicketFormUIValues()

50:     Me.Width = Me.tlpMain.Width
60:     blnJustLoaded = True

70:     TicketID = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ID", VariantType.String, ""), VariantType.Integer)
80:     TicketMode = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Mode", VariantType.Integer, "")
90:     strConfiguredListKey = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.SharePointListKey", VariantType.String, "")

100:    If TicketMode = mSharePoint.eTicketMode.JustADiscussion Then
110:        txtSite.Visible = False
120:        cboLists.Visible = True
130:    Else
140:        txtSite.Visible = True
150:        cboLists.Visible = False
160:    End If

170:    If strConfiguredListKey <> "" Then
            ' retrieve given list
180:        On Error Resume Next
190:        objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList.Item(strConfiguredListKey)
200:        Err.Clear()
210:    Else
            ' choose first list
220:        If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
230:            objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst
240:            strConfiguredListKey = GetKeyFromConfiguredListObject(objConfiguredList)
250:        End If
260:    End If
270:    objSelectedConfigureList = objConfiguredList
280:    On Error GoTo L0


290:    subAddListsToComboBox()
300:    SetupCaptions()

310:    If TicketMode = mSharePoint.eTicketMode.EditTicket Then
320:        If objTeamSettings.intAllowRejectWorkflow Then
330:            panelReject.Visible = True
340:            PanelColorReject.Visible = True
350:        Else
360:            panelReject.Visible = False
370:            PanelColorReject.Visible = False
380:        End If
390:    Else
400:        panelReject.Visible = False
410:        PanelColorReject.Visible = False
420:    End If


430:    Dim strDateTime As String = ""

440:    strDateTime = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.DueDateS", VariantType.String, ""), VariantType.Char)

450:    If strDateTime <> "" Then
460:
470:        Dim datetime1 As Date = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.DueDate", VariantType.Date, "")
480:        dtpDueDate.Value = datetime1
490:        dtpDueTime.Value = datetime1
500:        dtpDueDate.Format = DateTimePickerFormat.Short
510:        dtpDueTime.Format = DateTimePickerFormat.Time


520:    Else
530:
540:        Dim DueDate As Date = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.DueDate", VariantType.Date, "")
550:        If DueDate <> Nothing And mFileHandling.IsValidDate(DueDate) Then
560:            dtpDueDate.Value = DueDate
570:            dtpDueTime.Value = DueDate
580:            dtpDueDate.Format = DateTimePickerFormat.Short
590:            dtpDueTime.Format = DateTimePickerFormat.Time
600:        Else
610:            dtpDueDate.Format = DateTimePickerFormat.Custom
620:            dtpDueDate.CustomFormat = " "
630:            dtpDueTime.Format = DateTimePickerFormat.Custom
640:            dtpDueTime.CustomFormat = " "
650:        End If

660:    End If

670:    strDateTime = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ResponseDateS", VariantType.String, ""), VariantType.Char)
680:    If strDateTime <> "" Then
690:
700:        Dim datetime1 As Date = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ResponseDate", VariantType.Date, "")
710:        dtResponseDate.Value = datetime1
720:        dtResponseTime.Value = datetime1
730:        dtResponseDate.Format = DateTimePickerFormat.Short
740:        dtResponseTime.Format = DateTimePickerFormat.Time
750:    Else
760:
770:        Dim Dt As Date = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ResponseDate", VariantType.Date, "")
780:        If Dt <> Nothing And mFileHandling.IsValidDate(Dt) Then
790:            dtResponseDate.Value = Dt
800:            dtResponseTime.Value = Dt
810:            dtResponseDate.Format = DateTimePickerFormat.Short
820:            dtResponseTime.Format = DateTimePickerFormat.Time
830:        Else
840:            dtResponseDate.Format = DateTimePickerFormat.Custom
850:            dtResponseDate.CustomFormat = " "
860:            dtResponseTime.Format = DateTimePickerFormat.Custom
870:            dtResponseTime.CustomFormat = " "
880:        End If

890:    End If

900:    strProblemCategory = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", VariantType.String, ""), VariantType.Char)
910:    strProblemType = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ProblemType", VariantType.String, ""), VariantType.Char)
920:    strProblemStatus = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Status", VariantType.String, ""), VariantType.Char)

930:    cboProblemCategoryOwn.Text = strProblemCategory
940:    cboProblemTypeOwn.Text = strProblemType
950:    cboProblemStatusOwn.Text = strProblemStatus

960:    cboProblemStatusOwn.BackColor = objTeamSettings.GetStatusColorFromName(strProblemStatus)
970:    cboProblemStatus.BackColor = cboProblemStatusOwn.BackColor

980:    cboProblemStatus.ForeColor = mFileHandling.IdealTextColor(cboProblemStatus.BackColor)
990:    cboProblemStatusOwn.ForeColor = cboProblemStatus.ForeColor



1000:   Dim objCategoryList As cSingleList

1010:   If Not IsDBNull(strProblemCategory) Then
1020:       If strProblemCategory <> "" Then
1030:           If objTeamSettings.dicProblemCategories.dicList.ContainsKey(strProblemCategory) Then
1040:               On Error Resume Next
1050:               objCategoryList = objTeamSettings.problemCategoryTypes.Item(strProblemCategory)
1060:               Err.Clear()
1070:               If Not objCategoryList Is Nothing Then
1080:                   mCommonCodes.subAddToComboOrList(cboProblemType, objCategoryList.dicList, True)
1090:                   mCommonCodes.subAddToComboOrList(cboProblemTypeOwn, objCategoryList.dicList, True)
1100:               End If
1110:           End If
1120:       End If
1130:   End If


1140:   strCallerName = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CallerName", VariantType.String, ""), VariantType.Char)
1150:   strCallerEmail = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CallerEmail", VariantType.String, ""), VariantType.Char)
1160:   strCallerPhone = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CallerPhone", VariantType.String, ""), VariantType.Char)
1170:   strCallerMobile = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CallerMobile", VariantType.String, ""), VariantType.Char)
1180:   strCallerCompany = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CallerCompany", VariantType.String, ""), VariantType.Char)
1190:   strCallerAddress = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CallerAddress", VariantType.String, ""), VariantType.Char)


1200:   txtCallerName.Text = strCallerName
1210:   txtCallerEmail.Text = strCallerEmail
1220:   txtCallerPhone.Text = strCallerPhone

1230:   tbCallerMobile.Text = strCallerMobile
1240:   cmbCompany.Text = strCallerCompany
1250:   tbCallerAddress.Text = strCallerAddress

1260:   cmbImportance.Text = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Importance", VariantType.String, ""), VariantType.Char)


1270:   Dim strTechniciansString As String = ""
        ' AssignedTechnicians we want to load form means technicians values in listbox.
1280:   strTechniciansString = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Technicians", VariantType.String, ""), VariantType.Char)
1290:   lbTechnicians.Items.Clear()
1300:   AssignedTechnicians = objTeamSettings.dicTechnicians.FromTicketString(strTechniciansString)

1310:   lbTechnicians.Items.Clear()

1320:   If AssignedTechnicians IsNot Nothing Then
1330:       AssignedTechnicians.ToListbox(lbTechnicians)
1340:   Else
1350:       AssignedTechnicians = New cTechnicians
1360:   End If

1370:   cmbServiceLevel.Text = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ServiceLevel", VariantType.String, ""), VariantType.Char)

1380:   ' tbRequestReceived (received from caller)
1390:   Dim strTemp As String = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ReceivedTimeS", VariantType.String, ""), VariantType.Char)
1400:   If strTemp <> "" Then
1410:       tbRequestReceived.Text = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ReceivedTime", VariantType.Date, "")
1420:   End If

        ' Time spent and rates
1430:   txtTimeSpent.Text = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.TimeSpent", VariantType.String, ""), VariantType.Char)
1440:   txtRate.Text = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Rate", VariantType.String, ""), VariantType.Char)

1450:   blnRejected = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Rejected", VariantType.Boolean, "")


1460:   blnResolved = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Resolved", VariantType.Boolean, "")
        ' Show if issue is open or completed
1470:   If blnResolved Then
1480:       lblOngoing.Visible = False
1490:       lblCompleted.Visible = True
1500:       cmdReOpen.Visible = True
1510:       cmdMarkComplete.Visible = False
1520:   Else
1530:       lblOngoing.Visible = True
1540:       lblCompleted.Visible = False
1550:       cmdReOpen.Visible = False
1560:       cmdMarkComplete.Visible = True
1570:   End If
1580:   If blnRejected Then
1590:       lblRejected.Visible = True
1600:       lblAccepted.Visible = False
1610:       cmdReject.Visible = False
1620:       cmdAccept.Visible = True
1630:   Else
1640:       lblRejected.Visible = False
1650:       lblAccepted.Visible = True
1660:       cmdReject.Visible = True
1670:       cmdAccept.Visible = False
1680:   End If

1690:   strConfiguredListKey = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.SharePointListKey", VariantType.String, ""), VariantType.Char)
1700:   cboLists.Text = strConfiguredListKey

1710:   txtSite.Text = strConfiguredListKey

1720:   On Error Resume Next
1730:   cboProblemCategory.Text = strProblemCategory
1740:   cboProblemType.Text = strProblemType
1750:   cboProblemStatus.Text = strProblemStatus
1760:   Err.Clear()


1770:   strAssociatedUsers = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.AssociatedUsers", VariantType.String, ""), VariantType.Char)
1780:   tbCCUsers.Text = strAssociatedUsers

1790:   On Error GoTo L0

1800:   If TicketMode = mSharePoint.eTicketMode.EditTicket Then
1810:       txtPrefix.Text = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.PrefixCodeID", VariantType.String, ""), VariantType.Char)
1820:       tbDateCreated.Text = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CreatedOn", VariantType.Date, "") & " (" & mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Author", VariantType.String, ""), VariantType.Char) & ")"
1830:       tbLastModified.Text = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Modified", VariantType.Date, "") & " (" & mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Editor", VariantType.String, ""), VariantType.Char) & ")"
1840:       txtTotalTimeSpent.Text = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.TotalTimeSpent", VariantType.String, ""), VariantType.Char)
1850:       strRate = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.Rate", VariantType.String, ""), VariantType.Char)
1860:       txtRate.Text = strRate
1870:       If blnResolved Then
1880:           tbCompletedBy.Text = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CompletedBy", VariantType.String, ""), VariantType.Char)
1890:           Dim strDate As String = ""
1900:           strDate = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CompletedOnS", VariantType.String, ""), VariantType.Char)
1910:           If strDate <> "" Then
1920:               tbCompletedOn.Text = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CompletedOn", VariantType.Date, "")
1930:           End If
1940:       End If
1950:       Dim strfirstresponse As String = ""
1960:       strfirstresponse = mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.FirstResponseTimeS", VariantType.String, ""), VariantType.Char)
1970:       If strfirstresponse <> "" Then
1980:           tbFirstResponse.Text = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.FirstResponseTime", VariantType.Date, "")
1990:       End If
2000:   Else
2010:       lblRejected.Visible = False
2020:       lblAccepted.Visible = False
2030:       cmdReject.Visible = False
2040:       cmdAccept.Visible = False
2050:   End If
2060:   mVariables.SetTicketIDLabel(lblTicketID, TicketID, blnResolved)

2070:   If Not GridLoaded Then SetUpGrid()


2080:   If TicketMode <> mSharePoint.eTicketMode.JustADiscussion And TicketMode <> mSharePoint.eTicketMode.NewTicket Then
2090:       With objTeamSettings
2100:           If .intDisableComment = 0 Then
2110:               mOutlookCode.EditPostItem(ouiCurrInspector)
2120:           End If
2130:           If .intDisableCustomFields Then
2140:               fps.Enabled = False
2150:           End If
2160:           If .intDisableSLA Then
2170:               cmbServiceLevel.Enabled = False
2180:           End If
2190:           If .intDisableCategory Then
2200:               cboProblemCategory.Enabled = False
2210:               cboProblemCategoryOwn.Enabled = False
2220:           End If
2230:           If .intDisableType Then
2240:               cboProblemType.Enabled = False
2250:               cboProblemTypeOwn.Enabled = False
2260:               chkDefaultTechnicianProblem.Enabled = False
2270:               chkDefaultSLAProblem.Enabled = False
2280:           End If
2290:           If .intDisableTechnicians Then
2300:               lbTechnicians.Enabled = False
2310:               cmdSelf.Enabled = False
2320:               cmdClearAssignedTech.Enabled = False
2330:               cmdClearAllAssignedTech.Enabled = False
2340:               cbAddDueDateTechnician.Enabled = False
2350:               cbAddTaskTechnician.Enabled = False
2360:               cmdChooseTechniciansFromList.Enabled = False
2370:               cmdChooseTechniciansFromGAL.Enabled = False
2380:               cmdFromSharePoint.Enabled = False
2390:           End If
2400:           If .intDisableResponseDate Then
2410:               dtResponseDate.Enabled = False
2420:               dtResponseTime.Enabled = False
2430:               cbEmptyResponseDate.Enabled = False
2440:           End If
2450:           If .intDisableDueDate Then
2460:               dtpDueDate.Enabled = False
2470:               dtpDueTime.Enabled = False
2480:               cbEmptyDueDate.Enabled = False
2490:           End If
2500:           If .intDisableRate Then
2510:               txtRate.Enabled = False
2520:           End If
2530:           If .intDisableCaller Then
2540:               txtCallerName.Enabled = False
2550:               cmdChooseCallerfromAD.Enabled = False
2560:               cmdChooseCallerFromSharePoint.Enabled = False
2570:               txtCallerEmail.Enabled = False
2580:               cbEmailCaller.Enabled = False
2590:               txtCallerPhone.Enabled = False
2600:               tbCallerMobile.Enabled = False
2610:               tbCallerAddress.Enabled = False
2620:               cmbCompany.Enabled = False
2630:               chkDefaultTechnicianCaller.Enabled = False
2640:               chkDefaultSLACaller.Enabled = False
2650:           End If
2660:           If .intDisableDelete Then
2670:               cbDeleteIssue.Enabled = False
2680:           End If
2690:           If .intDisableAssociatedUsers Then
2700:               tbCCUsers.Enabled = False
2710:               cmdChooseCCUsers.Enabled = False
2720:           End If
2730:       End With
        Else
2740:       mOutlookCode.EditPostItem(ouiCurrInspector)
2750:   End If

3740:   If TicketID <> 0 Then
3750:       lblAlert.Text = ShowCaseStats()
        Else
            ' TicketID is the Ticket.ID field run through fncNZ as an Integer. When it is 0,
            ' ShowCaseStats is skipped and the label is emptied, so alert text from an earlier
            ' load of the same form does not stay on screen. For example, with Resolved True and
            ' Rejected False the form shows lblCompleted, cmdReOpen, lblAccepted and cmdReject.
            ' Outside EditTicket mode, however, the accept and reject labels and buttons are all
            ' hidden again before this point.
            lblAlert.Text = ""
3760:   End If


2760:   blnJustLoaded = False


2770:   If objUISettings.TicketForm_Layout Then
2780:       cbRight.Checked = True
2790:   Else
2800:       cbLeft.Checked = True
2810:   End If

2820:   ResizeDropDownWidths()

2830:   Exit Sub
' This handler is reached only through On Error GoTo L0; the normal path leaves at Exit Sub just
' above, so it does not run after a successful load. When the category lookup branch runs, On
' Error Resume Next stays in force until the handler is re-armed after tbCCUsers is filled. In
' that case, errors in caller, technician, resolved and rejected handling are skipped rather than
' reported here. The list-key lookup and combo text assignments are likewise cleared with
' Err.Clear and never arrive at this label.
L0:
2840:   subGlobalErrorHandler(Err, Erl, strProcName, "")
    End Sub

End Class
