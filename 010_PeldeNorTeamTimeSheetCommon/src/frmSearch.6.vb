' Fills the search result list view one data row at a time and keeps its two toolbars in step with
' the current selection. subAddValuesToList builds each item, picks its icon and back color from
' the approval fields, files it into a group, and adds a subitem per chosen column before
' ColorProjectSubItem tints the project cell. The approval counters and the duration,
' billable-hours, rate and cost totals are form-level values that each added row increases and
' nothing here resets. Each item carries a Tag written through AuditInfo.ToText. When exactly one
' item is selected, that item goes to AuditInfo.FromListItem, whose Approved and Declined values
' decide which of Approve and Decline stay enabled.
Partial Public Class frmSearch
    Inherits Form

    ''' <summary>
    ''' Adds one item keyed by the row's ID and labelled with its Subject, then appends an ID
    ''' subitem and one subitem per value of CurrentChosenColumns in dictionary order, each named
    ''' after the field it was read from. Appointment mode reads EndDate and Duration; otherwise
    ''' those columns are read as DueDate and TotalWork. Rows whose EndDate or DueDate is before now
    ''' get ApprovedColor when approved, or DeclinedColor plus a count in intDeclined when Approved
    ''' is not null and ApprovedBy is set; future rows are colored only when approved.
    ''' </summary>
    Public Sub subAddValuesToList(ByVal objData As DataRow)

10:     On Error GoTo ErrorHandler
20:     Dim strID As String = ""
30:     Dim objLVItem As ListViewItem
40:     Dim dtmDate As Date
50:     Dim objCF As cCustomField = Nothing
60:     Dim blnDataValue As Boolean
70:     Dim objSubItem As ListViewItem.ListViewSubItem
80:     Dim strDateName As String
        ' The icon key follows three cases, for example in task mode: Approved True gives
        ' approved_task, Approved False with a name in ApprovedBy gives declined_task, and
        ' Approved False with an empty ApprovedBy gives task; the appointment keys follow the same
        ' cases.
        Dim strIcon As String
90:     Dim objDR As DataRow = objData
100:    Dim blnApproval As Boolean = fNZ(objDR.Item("Approved"), vbBoolean, False)
110:    Dim strApprovedBy As String = fNZ(objDR.Item("ApprovedBy"), vbString, False)

120:    If blnAppointmentMode Then

130:        strDateName = "EndDate"
140:        If blnApproval Then
150:            strIcon = "approved_appointment"
160:        ElseIf blnApproval = False And strApprovedBy <> "" Then
170:            strIcon = "declined_appointment"
180:        Else
190:            strIcon = "appointment"
200:        End If

210:    Else

220:        strDateName = "DueDate"
230:        If blnApproval Then
240:            strIcon = "approved_task"
250:        ElseIf blnApproval = False And strApprovedBy <> "" Then
260:            strIcon = "declined_task"
270:        Else
280:            strIcon = "task"
290:        End If

300:    End If

310:    If blnApproval Then
320:        intApproved += 1
330:    End If

340:    strID = fNZ(objDR.Item("ID"), vbString, False)

360:    Dim objValueSubject As Object = fNZ(objDR.Item("Subject"), vbChar, False)

370:    objLVItem = lvResult.Items.Add(strID, CStr(objValueSubject), strIcon)

380:    Dim objAudit As New AuditInfo
390:    Dim strApprovedByTemp As String
        ' True whenever ApprovedBy holds anything but spaces, so it is set for declined rows as
        ' well as approved ones, and it goes to ToText beside the raw Approved value.
        Dim blnIsReportApproved As Boolean

400:    strApprovedByTemp = Trim(fNZ(objData.Item("ApprovedBy"), vbString, False))

410:    If Not strApprovedByTemp = "" Then
            blnIsReportApproved = True
        End If

420:    objLVItem.Tag = objAudit.ToText(strID, fNZ(objData.Item("ProjectValue"), vbChar, False), fNZ(objData.Item("ActivityValue"), vbChar, False), fNZ(objData.Item("TotalCost"), vbChar, False), CInt(fNZ(objData.Item("Approved"), vbInteger, False)), blnIsReportApproved)

430:    objValueSubject = ""

440:    If cmbGroupBy.Text <> LANG_NONE Then

450:        Select Case cmbGroupBy.Text

                ' A grouping text matching no case leaves the key blank, and any blank key becomes
                ' "[Empty]", so while grouping is on every row reaches AddToGroup.
                Case Is = LANG_REPORTED_BY
460:                objValueSubject = fNZ(objDR.Item("ReportedBy"), vbString, False)

470:            Case Is = LANG_PROJECT
480:                objValueSubject = fNZ(objDR.Item("ProjectValue"), vbString, False)

490:            Case Is = LANG_ACTIVITY
500:                objValueSubject = fNZ(objDR.Item("ActivityValue"), vbString, False)

510:            Case Is = LANG_CATEGORIES
520:                objValueSubject = fNZ(objDR.Item("Categories"), vbString, False)

530:            Case Is = LANG_IMPORTANCE
540:                objValueSubject = fNZ(objDR.Item("Importance"), vbString, False)

550:            Case Else
560:                objValueSubject = ""

570:        End Select

580:        If objValueSubject = "" Then objValueSubject = "[Empty]"

590:        If objValueSubject <> "" Then
600:            AddToGroup(objLVItem, CStr(objValueSubject))
610:        End If

620:    End If

        ' The loop below keeps subitem order equal to column order, which ColorProjectSubItem
        ' depends on when it reads a cell by column index. Dates that IsValidDate rejects show as
        ' blank cells, and custom fields are converted by their declared Type.
        Dim strValue As String
        Dim dtmValue As Date
        Dim strLanguageText As String

630:    strValue = ""
640:    objSubItem = Nothing
650:    strLanguageText = ""
660:    objValueSubject = ""

670:    With objLVItem

680:        objValueSubject = strID
690:        objSubItem = .SubItems.Add(objValueSubject)

700:        For Each strField As String In CurrentChosenColumns.DicList.Values

710:            If strField = "DueDate" Or strField = "StartDate" Or strField = "EndDate" Or strField = "ReportedDate" Or strField = "CreationTime" Then

720:                If Not blnAppointmentMode And strField = "EndDate" Then strField = "DueDate"

730:                dtmValue = fNZ(objDR.Item(strField), vbDate, False)
740:                If IsValidDate(dtmValue) Then
750:                    objSubItem = .SubItems.Add(CStr(dtmValue))
760:                    objValueSubject = dtmValue
770:                Else
780:                    objSubItem = .SubItems.Add("")
790:                    objValueSubject = ""
800:                End If

810:            Else

820:                If objGlobalSettings.objCustomFields.dicList.ContainsKey(strField) Then
830:                    objCF = objGlobalSettings.objCustomFields.dicList(strField)

840:                    If objCF.Type = "Date/Time" Then
850:                        dtmValue = fNZ(objDR.Item(strField), vbDate, False)

860:                        If IsValidDate(dtmValue) Then
870:                            objSubItem = .SubItems.Add(CStr(dtmValue))
880:                            objValueSubject = CStr(dtmValue)
890:                        Else
900:                            objSubItem = .SubItems.Add("")
910:                            objValueSubject = ""
920:                        End If


930:                    ElseIf objCF.Type = "Numeric" Or objCF.Type = "Currency" Then
940:                        objValueSubject = fNZ(objDR.Item(strField), vbDouble, False)
950:                        objValueSubject = objValueSubject
960:                        objSubItem = .SubItems.Add(objValueSubject)

970:                    ElseIf objCF.Type = "Yes/No" Then
980:                        blnDataValue = fNZ(objDR.Item(strField), vbBoolean, False)
990:                        objSubItem = .SubItems.Add(CStr(blnDataValue))
1000:                       objValueSubject = CStr(blnDataValue)

1010:                   Else
1020:                       objValueSubject = fNZ(objDR.Item(strField), vbString, False)
1030:                       objSubItem = .SubItems.Add(objValueSubject)
1040:                   End If
1050:               Else
1060:                   If Not blnAppointmentMode And (strField) = "Duration" Then strField = "TotalWork"

1070:                   Select Case strField

                            ' Totals add the displayed, already rounded value: with the hours
                            ' setting on, a Duration of 95 becomes 1.6 (95 / 60 = 1.583, rounded
                            ' to one place) and 1.6 is added to dbTotalDuration. In task mode the
                            ' field was renamed TotalWork, so it falls to Case Else, shows the raw
                            ' text and adds nothing to the duration total. TotalCost and Rate are
                            ' likewise rounded to two places before being summed.
                            Case "BillableHours", "Duration"

1080:                           objValueSubject = BillableHoursFormat(fNZ(objDR.Item(strField), vbDouble, False))

1090:                           If strField = "Duration" Then
1100:                               dbTotalDuration += CDbl(objValueSubject)
1110:                           Else
1120:                               dbTotalBillableHours += CDbl(objValueSubject)
1130:                           End If

1140:                       Case "TotalCost", "Rate"

1150:                           objValueSubject = FormatNumber(fNZ(objDR.Item(strField), vbDouble, False), 2)

1160:                           If strField = "Rate" Then
1170:                               dbTotalRate += CDbl(objValueSubject)
1180:                           Else
1190:                               dbTotalCost += CDbl(objValueSubject)
1200:                           End If

1210:                       Case "Approved"

1220:                           If blnApproval = False And strApprovedBy = "" Then
1230:                               objValueSubject = ""
1240:                           Else
1250:                               objValueSubject = CStr(blnApproval)
1260:                           End If

1270:                       Case Else
1280:                           objValueSubject = fNZ(objDR.Item(strField), vbString, False)

1290:                   End Select

1300:                   objSubItem = .SubItems.Add(objValueSubject)

1310:               End If

1320:           End If

1330:           objSubItem.Name = strField

1340:       Next

1350:   End With

1370:   dtmDate = fNZ(objDR.Item(strDateName), vbDate, False)

1380:   If dtmDate < Now Then
1390:       If blnApproval Then
1400:           SetBackColor(objLVItem, ApprovedColor)
1410:       Else
1420:           If Not TypeOf objData.Item("Approved") Is DBNull Then
1430:               If blnApproval = False And strApprovedBy <> "" Then
1440:                   intDeclined += 1
1450:                   SetBackColor(objLVItem, DeclinedColor)
1460:               End If
1470:           End If
1480:       End If

1490:   Else
            ' Future date

1500:       If blnApproval Then
1510:           SetBackColor(objLVItem, ApprovedColor)
1520:       End If

1530:   End If

1540:   objDR = Nothing

1550:   ColorProjectSubItem(objLVItem)
1560:   objLVItem = Nothing

1570:   Exit Sub
' The error is reported with the Erl label under the name Search.AddToView. The item was already
' added, so a failure midway leaves it in the list, possibly missing subitems or project color,
' with its totals partly counted.
ErrorHandler:
1580:   Call subGlobalErrorHandler(Err, Erl(), "Search.AddToView", "")

    End Sub

    ''' <summary>
    ''' When the tpoShowDurationIn setting is nonzero, the value is divided by 60 and rounded to one
    ''' decimal, so 90 gives 1.5; otherwise it is returned unchanged. A failure in that conversion
    ''' is swallowed by the local Resume Next, leaving 0.
    ''' </summary>
    Private Function BillableHoursFormat(ByVal intHours As Double) As Double

10:     On Error GoTo ErrorHandler

20:     Dim dblHours As Double

40:     If objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", vbInteger) <> 0 Then

            ' convert to hours
50:         On Error Resume Next
60:         dblHours = FormatNumber((intHours / 60), 1)
70:         Err.Clear()

80:     Else
90:         dblHours = intHours
100:    End If

120:    Return dblHours
130:    Exit Function

' The handler is reached only when reading the setting fails; the function then ends without
' Return and yields 0.
ErrorHandler:
140:    Call subGlobalErrorHandler(Err, Erl(), "Search.AddToView", "")
    End Function

    ''' <summary>
    ''' Finds the ProjectValue column, centers it, and reads the item's subitem at that column's
    ''' index. Its text is looked up in the Projects dictionary; when found, the project's ColorCode
    ''' sets the cell's back color, and IdealTextColor picks a fore color readable on it. An item
    ''' with fewer subitems than that index raises an out-of-range error into the handler, leaving
    ''' the cell uncolored.
    ''' </summary>
    Private Sub ColorProjectSubItem(ByRef ReportItem As ListViewItem)

        On Error GoTo ErrorHandler

1330:   Dim objSI As ListViewItem.ListViewSubItem = Nothing
1340:   Dim cmn_ColumnCommon As ColumnHeader
1350:   Dim intColPos As Integer = 0

1360:   If lvResult.Columns.ContainsKey("ProjectValue") Then

1370:       cmn_ColumnCommon = lvResult.Columns("ProjectValue")

1380:       If Not cmn_ColumnCommon Is Nothing Then

1390:           cmn_ColumnCommon.TextAlign = HorizontalAlignment.Center
1400:           intColPos = lvResult.Columns("ProjectValue").Index()
1410:           objSI = ReportItem.SubItems(intColPos)

1420:           If Not (objSI Is Nothing) Then

1430:               If objSI.Text <> "" Then

1440:                   If objGlobalSettings.Projects.dicList.ContainsKey(objSI.Text) Then

1450:                       Dim clsSI As cProject
1460:                       Dim BackColor As Color

1470:                       clsSI = objGlobalSettings.Projects.dicList(objSI.Text)

1480:                       If Not clsSI Is Nothing Then

1490:                           BackColor = GetOleColorFromColorIndex(clsSI.ColorCode)

1500:                           SetSingleCellBackColor(ReportItem, objSI, BackColor)
1510:                           SetSingleCellForeColor(ReportItem, objSI, IdealTextColor(BackColor))

1520:                       End If

1530:                   End If

1540:               End If

1550:           End If

1560:       End If

1570:       cmn_ColumnCommon = Nothing

1580:   End If

1590:   objSI = Nothing
1610:   Exit Sub

ErrorHandler:
1620:   Call subGlobalErrorHandler(Err, Erl(), "Search.ColorProjectSubItem", "")
    End Sub

    ''' <summary>
    ''' Counts selected items by walking every item. An empty list returns 0, and so does an error,
    ''' since the handler ends the function without Return.
    ''' </summary>
    Private Function TotalSelectedItems() As Long

10:     On Error GoTo ErrorHandler

20:     Dim lviRecord As ListViewItem
30:     Dim lngTotal As Long = 0

40:     If lvResult.Items.Count > 0 Then
50:         For Each lviRecord In lvResult.Items
60:             If lviRecord.Selected Then
70:                 lngTotal += 1
80:             End If
90:         Next
100:    End If

110:    Return lngTotal
120:    Exit Function

ErrorHandler:
130:    Call subGlobalErrorHandler(Err, Erl(), "Search.TotalSelectedItems", "")
    End Function

    ''' <summary>
    ''' Sets the Selected state, not a check box, on every item. Each change can raise
    ''' SelectedIndexChanged, so the toolbar logic runs again as items change.
    ''' </summary>
    Private Sub CheckAllItems(ByVal blnCheck As Boolean)

10:     On Error GoTo ErrorHandler

20:     Dim lviRecord As ListViewItem

30:     If lvResult.Items.Count > 0 Then
40:         For Each lviRecord In lvResult.Items
50:             lviRecord.Selected = blnCheck
60:         Next
70:     End If

80:     Exit Sub

ErrorHandler:
90:     Call subGlobalErrorHandler(Err, Erl(), "Search.CheckAllItems", "")

    End Sub

    ''' <summary>
    ''' Restores the Edit, Approve and Decline captions, copies them to the second button set, and
    ''' disables the edit, delete, approve, decline, info, print and export buttons in both sets.
    ''' Resume Next lets the remaining lines run if one control access fails.
    ''' </summary>
    Private Sub ResetToolbar()

10:     On Error Resume Next
20:     cmdEdit.Text = "Edit"
30:     cmdApprove.Text = "Approve"
40:     cmdDecline.Text = "Decline"
50:     cmdEdit2.Text = cmdEdit.Text
60:     cmdApprove2.Text = cmdApprove.Text
70:     cmdDecline2.Text = cmdDecline.Text

80:     cmdEdit.Enabled = False
90:     cmdDelete2.Enabled = False
100:    cmdDelete.Enabled = False
110:    cmdApprove2.Enabled = False
120:    cmdApprove.Enabled = False
130:    cmdDecline2.Enabled = False
140:    cmdEdit2.Enabled = False
150:    cmdPrint2.Enabled = False
160:    cmdInfo.Enabled = False
170:    cmdInfo2.Enabled = False
180:    cmdDecline.Enabled = False
190:    cmdExport.Enabled = False
200:    cmdExport2.Enabled = False
210:    cmdPrint.Enabled = False

220:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Enables the actions that apply to several items at once. Edit and Info stay as ResetToolbar
    ''' left them, which is why the selection handler calls that first.
    ''' </summary>
    Private Sub MultipleItemsButtons()

10:     On Error Resume Next

20:     cmdDelete.Enabled = True
30:     cmdDelete2.Enabled = True
40:     cmdApprove2.Enabled = True
50:     cmdApprove.Enabled = True
60:     cmdApprove2.Enabled = True
70:     cmdDecline.Enabled = True
80:     cmdDecline2.Enabled = True
90:     cmdPrint.Enabled = True
100:    cmdPrint2.Enabled = True
110:    cmdExport.Enabled = True
120:    cmdExport2.Enabled = True

130:    Err.Clear()

    End Sub

    Private Sub lvResult_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvResult.ColumnClick
        ' Sorting is handed to lvwBooks_ColumnClick with the form's m_SortingColumn and the
        ' clicked column index.
        lvwBooks_ColumnClick(lvResult, m_SortingColumn, e.Column)
    End Sub

    Private Sub lvResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.DoubleClick
        On Error Resume Next
        ' A double-click opens ShowInfo, and any error it raises is ignored.
        ShowInfo()
    End Sub

    ''' <summary>
    ''' With more than one item selected, the toolbar is reset and the multi-item actions are
    ''' enabled. With exactly one, every button that ResetToolbar disables is enabled, then Approve
    ''' and Decline are narrowed from the audit flags: an approved item can only be declined, a
    ''' declined one can only be approved, and one with neither keeps both. With none selected, the
    ''' toolbar is reset. The second set copies Approve, Decline and Edit from the first at the end,
    ''' so both sets agree.
    ''' </summary>
    Private Sub lvResult_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.SelectedIndexChanged

10:     On Error GoTo ErrorHandler

20:     Dim objLV As ListViewItem = Nothing

30:     If lvResult.SelectedItems.Count > 1 Then
            ' Multiple items selected
40:         ResetToolbar()
50:         MultipleItemsButtons()
60:     Else
70:         If lvResult.SelectedItems.Count = 1 Then

                objLV = lvResult.SelectedItems(0)

80:             If Not objLV Is Nothing Then

90:                 Dim objAudit As New AuditInfo

100:                objAudit.FromListItem(objLV)

110:                cmdApprove.Enabled = True
120:                cmdDelete.Enabled = True
130:                cmdApprove.Enabled = True
140:                cmdInfo.Enabled = True
150:                cmdDecline.Enabled = True
160:                cmdEdit.Enabled = True
170:                cmdExport.Enabled = True
180:                cmdPrint.Enabled = True

190:                cmdDecline2.Enabled = True
200:                cmdApprove2.Enabled = True
210:                cmdDecline2.Enabled = True
220:                cmdInfo2.Enabled = True
230:                cmdPrint2.Enabled = True
240:                cmdEdit2.Enabled = True
250:                cmdDelete2.Enabled = True
260:                cmdExport2.Enabled = True

330:                If objAudit.Approved = 0 And objAudit.Declined = 0 Then
340:                    cmdApprove.Enabled = True
350:                    cmdDecline.Enabled = True
360:                ElseIf objAudit.Approved = True Then
370:                    cmdApprove.Enabled = False
380:                    cmdDecline.Enabled = True
390:                ElseIf objAudit.Declined = True Then
400:                    cmdApprove.Enabled = True
410:                    cmdDecline.Enabled = False
420:                End If

430:                cmdApprove2.Enabled = cmdApprove.Enabled
440:                cmdDecline2.Enabled = cmdDecline.Enabled
450:                cmdEdit2.Enabled = cmdEdit.Enabled


460:            End If

470:        Else
480:            ResetToolbar()
490:        End If

500:    End If

510:    Exit Sub

' Errors are reported under Search.lvResult_SelectedIndexChanged, and the buttons keep whatever
' state was set before the failure.
ErrorHandler:
520:    Call subGlobalErrorHandler(Err, Erl(), "Search.lvResult_SelectedIndexChanged", "")
    End Sub

    Private Sub cmbSearchFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSearchFields.SelectedIndexChanged
        ' Changing the chosen search field reapplies the filter.
        SearchFilterChange()
    End Sub

End Class
