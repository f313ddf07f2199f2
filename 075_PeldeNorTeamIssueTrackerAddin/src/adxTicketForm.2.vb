' Fills the ticket form from the user-defined fields held in objFields. Each ticket property is
' read by name through funcGetUserDefinedFieldValue, and most string values are passed through
' fncNZ. The ticket mode decides the layout: Sending shows the list combobox instead of the site
' textbox, and EditTicket enables the reject panel and the extended read-only fields.
' objTeamSettings supplies the configured lists, categories, technicians and status colours, and
' objUISettings supplies the form width and layout. blnJustLoaded is True for the whole load and
' is set back to False only after EditPostItem returns.
Imports PeldeNor.TeamIssueTrackerHelper
Imports AddinExpress.OL

Partial Public Class adxTicketForm
    Inherits ADXOlForm

#Region "  Generated Procedures "
    ''' <summary>
    ''' UI settings are read first so the width is applied before any data arrives, and TicketMode
    ''' is read before any visibility choice depends on it. A stored list key is looked up under
    ''' Resume Next, so an unknown key leaves objConfiguredList as it was. An empty key falls back
    ''' to the first configured list, and the key is derived from that list. Each optional date has
    ''' a companion "S" string field that decides whether the date is loaded. When that field is
    ''' empty, the pickers get the custom format " ", so they show blank instead of a default date.
    ''' </summary>
    Private Sub LoadDataToForm()
10:     On Error GoTo L0
20:     tlpMain.Dock = DockStyle.Fill
30:     objUISettings = New cUISettings
40:     objUISettings.ReadTicketFormUIValues()
1900:   Me.Width = objUISettings.TicketForm_Width

50:     blnJustLoaded = True
60:     TicketID = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.ID", _
            VariantType.String, ""), VariantType.Integer)

70:     TicketMode = funcGetUserDefinedFieldValue(objFields, _
            "Ticket.Mode", _
            VariantType.Integer, "")

80:     strConfiguredListKey = funcGetUserDefinedFieldValue(objFields, _
            "Ticket.SharePointListKey", _
            VariantType.String, "")

90:     If TicketMode = eTicketMode.Sending Then
100:        Me.txtSite.Visible = False
110:        Me.cboLists.Visible = True
120:    Else
130:        Me.txtSite.Visible = True
140:        Me.cboLists.Visible = False
150:    End If

160:    If strConfiguredListKey <> "" Then
170:        On Error Resume Next
180:        objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList(strConfiguredListKey)
190:        Err.Clear()
200:    Else
210:        If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
220:            objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst
230:            strConfiguredListKey = GetKeyFromConfiguredListObject(objConfiguredList)
240:        End If
250:    End If
260:    objSelectedConfigureList = objConfiguredList
270:    On Error GoTo L0
280:    subAddListsToComboBox()
290:    SetupCaptions()

300:    If TicketMode = eTicketMode.EditTicket Then
310:        If objTeamSettings.intAllowRejectWorkflow Then
320:            Me.panelReject.Visible = True
330:            Me.PanelColorReject.Visible = True
340:        Else
350:            Me.panelReject.Visible = False
360:            Me.PanelColorReject.Visible = False
370:        End If
380:    Else
390:        Me.panelReject.Visible = False
400:        Me.PanelColorReject.Visible = False
410:    End If

420:    Dim strDateUnallocated As String = ""
430:    strDateUnallocated = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.DueDateS", _
            VariantType.String, ""), VariantType.Char)
440:    If strDateUnallocated <> "" Then
450:        Dim dtChecked As Date
460:        dtChecked = funcGetUserDefinedFieldValue(objFields, _
                "Ticket.DueDate", _
                VariantType.Date, "")
470:        Me.dtpDueDate.Value = dtChecked
480:        Me.dtpDueTime.Value = dtChecked
490:    Else
500:        Me.dtpDueDate.Format = DateTimePickerFormat.Custom
510:        Me.dtpDueDate.CustomFormat = " "
520:        Me.dtpDueTime.Format = DateTimePickerFormat.Custom
530:        Me.dtpDueTime.CustomFormat = " "
540:    End If

        ' dtResponseDate
550:    strDateUnallocated = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.ResponseDateS", _
            VariantType.String, ""), VariantType.Char)
560:    If strDateUnallocated <> "" Then
570:        Dim dtResponseDateA As Date
580:        dtResponseDateA = funcGetUserDefinedFieldValue(objFields, _
                "Ticket.ResponseDate", _
                VariantType.Date, "")
590:        Me.dtResponseDate.Value = dtResponseDateA
600:        Me.dtResponseTime.Value = dtResponseDateA
610:    Else
620:        Me.dtResponseDate.Format = DateTimePickerFormat.Custom
630:        Me.dtResponseDate.CustomFormat = " "
640:        Me.dtResponseTime.Format = DateTimePickerFormat.Custom
650:        Me.dtResponseTime.CustomFormat = " "
660:    End If

670:    strProblemCategory = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.ProblemCategory", _
            VariantType.String, ""), VariantType.Char)

680:    strProblemType = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.ProblemType", _
            VariantType.String, ""), VariantType.Char)

690:    strProblemStatus = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.Status", _
            VariantType.String, ""), VariantType.Char)
700:    cboProblemCategoryOwn.Text = strProblemCategory
710:    cboProblemTypeOwn.Text = strProblemType
720:    cboProblemStatusOwn.Text = strProblemStatus
730:    cboProblemStatusOwn.BackColor = objTeamSettings.GetStatusColorFromName(strProblemStatus)
740:    cboProblemStatus.BackColor = cboProblemStatusOwn.BackColor
750:    cboProblemStatus.ForeColor = IdealTextColor(cboProblemStatus.BackColor)
760:    cboProblemStatusOwn.ForeColor = cboProblemStatus.ForeColor

780:    If Not IsDBNull(strProblemCategory) Then
790:        If strProblemCategory <> "" Then
800:            If objTeamSettings.dicProblemCategories.dicList.ContainsKey(strProblemCategory) Then
810:                On Error Resume Next
                    ' This block is reached only when the category is non-empty and present in
                    ' dicProblemCategories. The Item lookup runs under Resume Next, so if it fails
                    ' objBasicList stays Nothing, and the Is Nothing test then skips filling both
                    ' type combos. A found list fills cboProblemType and cboProblemTypeOwn with
                    ' the same dicList. Later, cboProblemType.Text is set under Resume Next as
                    ' well, so a stored type missing from that list does not stop the load.
                    ' Missing technicians become an empty cTechnicians, so AssignedTechnicians is
                    ' never left as Nothing.
                    Dim objBasicList As cSingleList
820:                objBasicList = objTeamSettings.problemCategoryTypes.Item(strProblemCategory)

830:                Err.Clear()
840:                If Not objBasicList Is Nothing Then
850:                    subAddToComboOrList(cboProblemType, objBasicList.dicList, True)
860:                    subAddToComboOrList(cboProblemTypeOwn, objBasicList.dicList, True)
870:                End If

880:            End If
890:        End If
900:    End If

910:    strCallerName = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.CallerName", _
            VariantType.String, ""), VariantType.Char)

920:    strCallerEmail = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.CallerEmail", _
            VariantType.String, ""), VariantType.Char)

930:    strCallerPhone = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.CallerPhone", _
            VariantType.String, ""), VariantType.Char)

940:    strCallerMobile = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.CallerMobile", _
            VariantType.String, ""), VariantType.Char)

950:    strCallerCompany = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.CallerCompany", _
            VariantType.String, ""), VariantType.Char)

960:    strCallerAddress = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.CallerAddress", _
            VariantType.String, ""), VariantType.Char)

970:    txtCallerName.Text = strCallerName
980:    txtCallerEmail.Text = strCallerEmail
990:    txtCallerPhone.Text = strCallerPhone
1000:   tbCallerMobile.Text = strCallerMobile
1010:   cmbCompany.Text = strCallerCompany
1020:   tbCallerAddress.Text = strCallerAddress

1030:   cmbImportance.Text = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.Importance", _
            VariantType.String, ""), VariantType.Char)

1040:   Dim strTechnicians As String = ""
1050:   strTechnicians = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.Technicians", _
            VariantType.String, ""), VariantType.Char)

1060:   lbTechnicians.Items.Clear()

1070:   AssignedTechnicians = objTeamSettings.dicTechnicians.FromTicketString(strTechnicians)

1080:   lbTechnicians.Items.Clear()
1090:   If Not AssignedTechnicians Is Nothing Then
1100:       AssignedTechnicians.ToListbox(lbTechnicians)
1110:   Else
1120:       AssignedTechnicians = New cTechnicians
1130:   End If

1140:   cmbServiceLevel.Text = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.ServiceLevel", _
            VariantType.String, ""), VariantType.Char)

1160:   Dim strReceivedOn As String = fncNZ(funcGetUserDefinedFieldValue(objFields,
            "Ticket.ReceivedTimeS",
            VariantType.String, ""), VariantType.Char)

1170:   If strReceivedOn <> "" Then
1180:       tbRequestReceived.Text = funcGetUserDefinedFieldValue(objFields,
                "Ticket.ReceivedTime",
                VariantType.Date, "")
1190:   End If
1200:   txtTimeSpent.Text = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.TimeSpent", _
            VariantType.String, ""), VariantType.Char)

1210:   txtRate.Text = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.Rate", _
            VariantType.String, ""), VariantType.Char)

1220:   blnRejected = funcGetUserDefinedFieldValue(objFields, _
         "Ticket.Rejected", _
         VariantType.Boolean, "")

1230:   blnResolved = funcGetUserDefinedFieldValue(objFields, _
            "Ticket.Resolved", _
            VariantType.Boolean, "")

1240:   If blnResolved Then
1250:       Me.lblOngoing.Visible = False
1260:       Me.lblCompleted.Visible = True
1270:       Me.cmdReOpen.Visible = True
1280:       Me.cmdMarkComplete.Visible = False
1290:   Else
1300:       Me.lblOngoing.Visible = True
1310:       Me.lblCompleted.Visible = False
1320:       Me.cmdReOpen.Visible = False
1330:       Me.cmdMarkComplete.Visible = True
1340:   End If

1350:   If blnRejected Then
1360:       Me.lblRejected.Visible = True
1370:       Me.lblAccepted.Visible = False
1380:       Me.cmdReject.Visible = False
1390:       Me.cmdAccept.Visible = True
1400:   Else
1410:       Me.lblRejected.Visible = False
1420:       Me.lblAccepted.Visible = True
1430:       Me.cmdReject.Visible = True
1440:       Me.cmdAccept.Visible = False
1450:   End If

1460:   strConfiguredListKey = fncNZ(funcGetUserDefinedFieldValue(objFields, _
            "Ticket.SharePointListKey", _
            VariantType.String, ""), VariantType.Char)
1470:   Me.cboLists.Text = strConfiguredListKey
1480:   Me.txtSite.Text = strConfiguredListKey

1490:   On Error Resume Next
1500:   Me.cboProblemCategory.Text = strProblemCategory
1510:   Me.cboProblemType.Text = strProblemType
1520:   Me.cboProblemStatus.Text = strProblemStatus
1530:   Err.Clear()

1540:   On Error GoTo L0

1550:   If TicketMode = eTicketMode.EditTicket Then
1560:       Me.txtPrefix.Text = fncNZ(funcGetUserDefinedFieldValue(objFields, _
                "Ticket.PrefixCodeID", _
                VariantType.String, ""), VariantType.Char)

            ' Extended fields
1570:       Me.tbDateCreated.Text = funcGetUserDefinedFieldValue(objFields, _
                "Ticket.CreatedOn", _
                VariantType.Date, "") & " (" & fncNZ(funcGetUserDefinedFieldValue(objFields, _
                "Ticket.Author", _
                VariantType.String, ""), VariantType.Char) & ")"

1580:       Me.tbLastModified.Text = funcGetUserDefinedFieldValue(objFields, _
                "Ticket.Modified", _
                VariantType.Date, "") & " (" & fncNZ(funcGetUserDefinedFieldValue(objFields, _
                "Ticket.Editor", _
                VariantType.String, ""), VariantType.Char) & ")"

1590:       Me.txtTotalTimeSpent.Text = fncNZ(funcGetUserDefinedFieldValue(objFields, _
                "Ticket.TotalTimeSpent", _
                VariantType.String, ""), VariantType.Char)
1600:       strRate = fncNZ(funcGetUserDefinedFieldValue(objFields, _
                "Ticket.Rate", _
                VariantType.String, ""), VariantType.Char)
1610:       txtRate.Text = strRate
1620:       If blnResolved Then
1630:           tbCompletedBy.Text = fncNZ(funcGetUserDefinedFieldValue(objFields, _
                    "Ticket.CompletedBy", _
                    VariantType.String, ""), VariantType.Char)

1640:           Dim strCompletedTime As String = ""
1650:           strCompletedTime = fncNZ(funcGetUserDefinedFieldValue(objFields, _
                    "Ticket.CompletedOnS", _
                    VariantType.String, ""), VariantType.Char)

1660:           If strCompletedTime <> "" Then
1670:               tbCompletedOn.Text = funcGetUserDefinedFieldValue(objFields, _
                        "Ticket.CompletedOn", _
                        VariantType.Date, "")
1680:           End If
1690:       End If
1700:       Dim strFirstResponseTime As String = ""
1710:       strFirstResponseTime = fncNZ(funcGetUserDefinedFieldValue(objFields, _
                "Ticket.FirstResponseTimeS", _
                VariantType.String, ""), VariantType.Char)
1720:       If strFirstResponseTime <> "" Then
1730:           tbFirstResponse.Text = funcGetUserDefinedFieldValue(objFields, _
                    "Ticket.FirstResponseTime", _
                    VariantType.Date, "")
1740:       End If
1750:   Else
1760:       Me.lblRejected.Visible = False
1770:       Me.lblAccepted.Visible = False
1780:       Me.cmdReject.Visible = False
1790:       Me.cmdAccept.Visible = False
1800:   End If
1810:   SetTicketIDLabel(lblTicketID, TicketID, blnResolved)

1820:   If GridLoaded = False Then SetUpGrid()

1830:   EditPostItem()
1840:   blnJustLoaded = False

1850:   If objUISettings.TicketForm_Layout Then
1860:       Me.cbRight.Checked = True
1870:   Else
1880:       Me.cbLeft.Checked = True
1890:   End If

1910:   ResizeDropDownWidths()

1920:   Exit Sub
' Any error raised outside the Resume Next sections jumps here. The Err object, Erl (the numbered
' label of the failing statement) and the procedure name are passed to subGlobalErrorHandler. The
' method then ends, so every step after the failing statement is skipped. For example, if reading
' Ticket.Rate fails, the grid set-up, EditPostItem, the layout checkbox and ResizeDropDownWidths
' do not run, and blnJustLoaded keeps the True value set near the start.
L0:
1930:   subGlobalErrorHandler(Err, Erl, "adxTicketForm.LoadDataToForm", "")
    End Sub

#End Region
End Class
