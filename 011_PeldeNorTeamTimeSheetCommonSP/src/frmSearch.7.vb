' Implements the search, audit and summary-report list for the form: it clears the saved layout
' for the current mode, builds report headers from a period string, and fills the result ListView
' one record at a time. subAddValuesToList is called once per cSPData record. For each record it
' picks an approval image key, places the row in a group, adds one subitem per chosen column, adds
' to the form-level totals, and colours the row and the project cell through AddToGroup and
' ColorProjectSubItem. The totals and the intApproved/intDeclined counters are only ever increased
' here, and dicGroups keeps its entries between calls. The remaining helpers enable or disable the
' two copies of the toolbar buttons and route list-view clicks to sorting and to ShowInfo.
Imports Microsoft.Win32

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Reset UI"
    ''' <summary>
    ''' Deletes the current user's registry key that matches SearchMode, then re-applies the
    ''' captions. Any other mode deletes nothing but still gets its captions refreshed.
    ''' </summary>
    Private Sub ResetUISettings()
        '3.02 sp1===
10:     On Error GoTo ErrorHandler
20:     Select Case SearchMode
            ' Only these three modes map to a registry key; each mode keeps its own UI settings
            ' key.
            Case enSearchMode.Search
30:             mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TTS\SearchUI", "")
40:         Case enSearchMode.Audit
50:             mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TTS\AuditUI", "")
60:         Case enSearchMode.SummaryReport
70:             mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TTS\SummaryReportsUI", "")
80:     End Select

        ' Runs after the delete so that the captions are set up again on top of the reset
        ' settings.
        Call subSetCaptions()

90:     Exit Sub
' Erl() passes the numbered label of the failing line, which is why the statements carry line
' numbers.
ErrorHandler:
100:    Call subGlobalErrorHandler(Err, Erl(), "Search.ResetUISettings", "")
        '3.02 sp1===
    End Sub
#End Region

#Region "Get Time Period"
    ''' <summary>
    ''' Builds "&lt;type&gt; : &lt;period header&gt;". LANG_ANY is shown as "TimeSheets", so a
    ''' LANG_ANY request for a period gives "TimeSheets : " followed by the GetTimePeriodHeader
    ''' text.
    ''' </summary>
    Public Function GetReportHeader(strReportType As String, strPeriod As String) As String
        '1.7.2
        '3.0.2==
10:     On Error GoTo ErrorHandler
20:     Dim strHeader As String = ""

30:     If strReportType = LANG_ANY Then
40:         strReportType = "TimeSheets"
50:     End If

60:     strHeader = strReportType & " : " & GetTimePeriodHeader(strPeriod)

70:     Return strHeader
' The Return above skips this handler on success. After an error the function falls off its end
' and returns Nothing.
ErrorHandler:
90:     Call subGlobalErrorHandler(Err, Erl(), "Search.GetReportHeader", "")
    End Function

    ''' <summary>
    ''' Calls GetTimePeriod only for its string result; the start date, end date and custom flag it
    ''' fills are thrown away here.
    ''' </summary>
    Public Function GetTimePeriodHeader(strPeriod As String) As String
        '1.7.2
        '3.0.2==
10:     On Error GoTo ErrorHandler
20:     Dim strHeader As String = ""
30:     Dim dateStart As Date
40:     Dim dateEnd As Date
50:     Dim blnCustom As Boolean

60:     strHeader = GetTimePeriod(strPeriod, dateStart, dateEnd, blnCustom)

70:     Return strHeader
' After an error this function also ends without a Return, so the caller gets Nothing.
ErrorHandler:
90:     Call subGlobalErrorHandler(Err, Erl(), "Search.GetTimePeriodHeader", "")
    End Function
#End Region

    ''' <summary>
    ''' Puts the item into a ListView group named after strValue, creating the group the first time
    ''' that value appears. The group key and the header are both the value itself.
    ''' </summary>
    Private Sub AddToGroup(ByRef objTicketItem As ListViewItem, strValue As String)
        '1.7 AD
        '1.7.1
        '1.9.2
        If strValue = "" Then
            ' An empty value leaves the item ungrouped. subAddValuesToList swaps blanks for
            ' "[Empty]", so it never passes an empty value here.
            Exit Sub
        End If

        ' dicGroups is the record of which groups already exist. The lookup below expects
        ' lvResult.Groups to hold every key in dicGroups, so the two must be cleared together.
        If Not dicGroups.ContainsKey(strValue) Then
            ' Only the key is used; storing the value again just marks the group as created.
            dicGroups.Add(strValue, strValue)
            ' Both the name and the header are strValue, so the Groups(strValue) lookup below
            ' finds it by name.
            lvResult.Groups.Add(New ListViewGroup(strValue, strValue))
        End If

        ' Assigning by key reuses one group for every record that shares the value.
        objTicketItem.Group = lvResult.Groups(strValue)
    End Sub

#Region "Add to View"
    ''' <summary>
    ''' Adds one record as a ListView row. Its key is ID, its text is Subject and its image key
    ''' reflects approval. The Tag holds AuditInfo text. The first subitem is the key, followed by
    ''' one subitem per chosen column in the order of CurrentChosenColumns. The procedure returns
    ''' early when the record is empty or has neither ID nor Subject; either one alone is enough.
    ''' </summary>
    Public Sub subAddValuesToList(objData As cSPData, intKey As Long)
        '1.0.0 changes
        '1.3: Ticket categories
        '1.6
        '1.7 Groups
        '2.1.0 Start and end date
        '3.1.1 Named arguments bug
10:     On Error GoTo ErrorHandler

20:     Dim strKey As String = ""
30:     Dim objReportItem As ListViewItem
40:     Dim datCurrentDate As Date
50:     Dim objCategory As cCustomField = Nothing
60:     Dim blnApproved As Boolean
70:     Dim strApprovedBy As String
80:     Dim blnDeclined As Boolean
        ' Holds the value of a Yes/No custom field before it is added as a subitem.
        Dim blnYesNo As Boolean
        ' Date field used for the past-date colouring: EndDate in appointment mode, DueDate
        ' otherwise.
        Dim strGroupField As String
        ' Image key made from the mode and the approval state. In task mode, Approved=True gives
        ' "approved_task"; Approved=False with ApprovedBy "X" gives "declined_task";
        ' Approved=False with ApprovedBy blank gives "task".
        Dim strGroupMode As String

90:     If objData.dicList.Count = 0 Then Exit Sub

        'Check to make sure we have the bare minimum of data
100:    If objData.dicList.ContainsKey("ID") = False And objData.dicList.ContainsKey("Subject") = False Then
110:        Exit Sub
120:    End If

        '2.0.0===
130:    With objData
            '3.0.0===
140:        blnApproved = fNZ(.GetValue("Approved"), VariantType.Boolean, False)
150:        strApprovedBy = fNZ(.GetValue("ApprovedBy"), VariantType.String, False)
160:        If blnAppointmentMode Then
170:            strGroupField = "EndDate"
180:            If blnApproved = True Then
190:                strGroupMode = "approved_appointment"
200:            ElseIf blnApproved = False And strApprovedBy <> "" Then
210:                strGroupMode = "declined_appointment"
220:            Else
230:                strGroupMode = "appointment"
240:            End If
250:        Else
260:            strGroupField = "DueDate"
270:            If blnApproved = True Then
280:                strGroupMode = "approved_task"
290:            ElseIf blnApproved = False And strApprovedBy <> "" Then
300:                strGroupMode = "declined_task"
310:            Else
320:                strGroupMode = "task"
330:            End If
340:        End If
350:        If blnApproved = True Then
360:            intApproved += 1
370:        End If

380:        strKey = fNZ(.GetValue("ID"), VariantType.String, False)

            'Set the first 3 column values
390:        Dim objColVal As Object
400:        objColVal = fNZ(.GetValue("Subject"), VariantType.Char, False)
410:        objReportItem = lvResult.Items.Add(key:=strKey, text:=objColVal, imageKey:=strGroupMode)

            '3.1===
420:        Dim objAudit As New AuditInfo
440:        Dim strApprover As String = Trim(fNZ(objData.GetValue("ApprovedBy"), VariantType.String, False))
450:        If strApprover <> "" Then blnDeclined = True
460:        objReportItem.Tag = objAudit.ToText(strKey, fNZ(objData.GetValue("ProjectValue"), VariantType.Char, False), fNZ(objData.GetValue("ActivityValue"), VariantType.Char, False), fNZ(objData.GetValue("TotalCost"), VariantType.Char, False), fNZ(objData.GetValue("Approved"), VariantType.Integer, False), blnDeclined)
            '3.1==
470:        objColVal = ""

            '2.5.1===
480:        If cmbGroupBy.Text <> LANG_NONE Then
490:            Select Case cmbGroupBy.Text
                    ' The Case Else branch and blank field values both end up as "[Empty]". So
                    ' when the combo shows an unlisted choice, every record goes into one
                    ' "[Empty]" group.
                    Case LANG_REPORTED_BY
500:                    objColVal = fNZ(.GetValue("Author"), VariantType.String, False)
510:                Case LANG_PROJECT
520:                    objColVal = fNZ(.GetValue("ProjectValue"), VariantType.String, False)
530:                Case LANG_ACTIVITY
540:                    objColVal = fNZ(.GetValue("ActivityValue"), VariantType.String, False)
550:                Case LANG_CATEGORIES
560:                    objColVal = fNZ(.GetValue("Categories"), VariantType.String, False)
570:                Case LANG_IMPORTANCE
580:                    objColVal = fNZ(.GetValue("Importance"), VariantType.String, False)
590:                Case Else
600:                    objColVal = ""
610:            End Select
620:            If objColVal = "" Then objColVal = "[Empty]"

630:            If objColVal <> "" Then
640:                Call AddToGroup(objReportItem, objColVal)
650:            End If
660:        End If
            '2.0.0==

670:        Dim objReportSubItem As ListViewItem.ListViewSubItem

            '3.2===
            'Add the key as a hidden subitem
680:        objReportSubItem = Nothing
            '3.2==
700:        objColVal = ""
710:        With objReportItem
720:            objColVal = strKey
730:            objReportSubItem = .SubItems.Add(objColVal)
                '3.2.3===

                'Add subitems
740:            For Each strDataKey As String In CurrentChosenColumns.DicList.Values
750:                objColVal = ""
760:                If strDataKey = "DueDate" Or strDataKey = "StartDate" Or strDataKey = "EndDate" Or strDataKey = "ReportedDate" Or strDataKey = "CreationTime" Or strDataKey = "Created" Then
                        'Start and end date
770:                    If blnAppointmentMode = False And strDataKey = "EndDate" Then strDataKey = "DueDate"
780:                    datCurrentDate = fNZ(objData.GetValue(strDataKey), VariantType.Date, False)
790:                    If IsValidDate(datCurrentDate) Then
800:                        objReportSubItem = .SubItems.Add(datCurrentDate)
810:                        objColVal = datCurrentDate
820:                    Else
830:                        objReportSubItem = .SubItems.Add("")
840:                        objColVal = ""
850:                    End If
860:                Else
870:                    If objGlobalSettings.objCustomFields.dicList.ContainsKey(strDataKey) Then
880:                        objCategory = objGlobalSettings.objCustomFields.dicList(strDataKey)
890:                        If objCategory.Type = "Date/Time" Then
900:                            datCurrentDate = fNZ(objData.GetValue(strDataKey), VariantType.Date, False)
910:                            If IsValidDate(datCurrentDate) Then
920:                                objReportSubItem = .SubItems.Add(datCurrentDate)
930:                                objColVal = CStr(datCurrentDate)
940:                            Else
950:                                objReportSubItem = .SubItems.Add("")
960:                                objColVal = ""
970:                            End If
980:                        ElseIf objCategory.Type = "Number" Or objCategory.Type = "Currency" Then
990:                            objColVal = fNZ(objData.GetValue(strDataKey), VariantType.Double, False)
1000:                           objColVal = objColVal
1010:                           objReportSubItem = .SubItems.Add(objColVal)
1020:                       ElseIf objCategory.Type = "Yes/No" Then
1030:                           blnYesNo = fNZ(objData.GetValue(strDataKey), VariantType.Boolean, False)
1040:                           objReportSubItem = .SubItems.Add(blnYesNo)
1050:                           objColVal = CStr(blnYesNo)
1060:                       Else
1070:                           objColVal = fNZ(objData.GetValue(strDataKey), VariantType.String, False)
1080:                           objReportSubItem = .SubItems.Add(objColVal)
1090:                       End If

1100:                   Else
1110:                       If blnAppointmentMode = False And strDataKey = "Duration" Then strDataKey = "TotalWork"

1120:                       If strDataKey = "BillableHours" Or strDataKey = "Duration" Then
1130:                           objColVal = fNZ(objData.GetValue(strDataKey), VariantType.Double, False)

1140:                           If strDataKey = "Duration" Then
1150:                               dbTotalDuration += objColVal
1160:                           Else
1170:                               dbTotalBillableHours += objColVal
1180:                           End If
1190:                       ElseIf strDataKey = "TotalCost" Or strDataKey = "Rate" Then
1200:                           objColVal = FormatNumber(fNZ(objData.GetValue(strDataKey), VariantType.Double, False), 2)
1210:                           If strDataKey = "Rate" Then
1220:                               dbTotalRate += objColVal
1230:                           Else
1240:                               dbTotalCost += objColVal
1250:                           End If
1260:                       ElseIf strDataKey = "Approved" Then
1270:                           If blnApproved = False And strApprovedBy = "" Then
                                    'Check if we should set a flag for the display, for example an X
1280:                               objColVal = ""
1290:                           Else
1300:                               objColVal = CStr(blnApproved)
1310:                           End If
1320:                       Else
1330:                           objColVal = fNZ(objData.GetValue(strDataKey), VariantType.String, False)
1340:                       End If

                            ' Only standard fields reach this point, so date and custom-field
                            ' columns can still get empty text. Duration is summed only while the
                            ' key is still "Duration". In task mode it was already renamed to
                            ' "TotalWork" and is read as plain text, so dbTotalDuration grows only
                            ' in appointment mode.
                            If CStr(objColVal) = "" Then objColVal = " "

1350:                       objReportSubItem = .SubItems.Add(objColVal)
1360:                   End If
1370:               End If

1380:               objReportSubItem.Name = strDataKey
1390:           Next
1400:       End With
            '3.2.3==

            'Check color first row
1410:       On Error GoTo ErrorHandler

1420:       Dim datDate As Date
1430:       datDate = fNZ(objData.GetValue(strGroupField), VariantType.Date, False)
1440:       If datDate < Now Then
1450:           If blnApproved = True Then
1460:               Call SetBackColor(objReportItem, ApprovedColor)
1470:           Else
1480:               If blnApproved = False Then
1490:                   If (blnApproved = False And strApprovedBy <> "") = True Then
1500:                       intDeclined = intDeclined + 1
1510:                       Call SetBackColor(objReportItem, DeclinedColor)

1520:                   End If
1530:               End If
1540:           End If
1550:       Else
1560:           If blnApproved = True Then
1570:               Call SetBackColor(objReportItem, ApprovedColor)
1580:           End If
1590:       End If
1600:   End With

1610:   Call ColorProjectSubItem(objReportItem)
1620:   objReportItem = Nothing

1630:   Exit Sub
' If an error is raised partway through, the row may already be in the list with only some of its
' subitems and without its colouring.
ErrorHandler:
1640:   Call subGlobalErrorHandler(Err, Erl(), "Search.AddToView", "")
    End Sub

    ''' <summary>
    ''' When tpoShowDurationIn is non-zero, the value is treated as minutes and converted to hours
    ''' rounded to one decimal: 90 gives 1.5 and 100 gives 1.7. Otherwise the value is returned
    ''' unchanged. If the formatting fails, Resume Next leaves db at 0.
    ''' </summary>
    Private Function BillableHoursFormat(intHours As Double) As Double
        '1.8.0 (moved from Entry form)
10:     On Error GoTo ErrorHandler
20:     Dim db As Double
40:     If objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer) <> 0 Then
50:         On Error Resume Next
60:         db = FormatNumber(intHours / 60, 1)
70:         Err.Clear()
80:     Else
90:         db = intHours
100:    End If

120:    Return db

130:    Exit Function
' On error the function returns 0, the default for Double.
ErrorHandler:
140:    Call subGlobalErrorHandler(Err, Erl(), "Search.BillableHoursFormat", "")
    End Function

    ''' <summary>
    ''' Colours the "ProjectValue" cell of a row with the matching project's colour, and picks a
    ''' contrasting text colour with IdealTextColor. The subitem is found by the column's index,
    ''' which matches only because subitem 0 is the item text and the subitems were added in column
    ''' order. Rows with a blank or unknown project are left as they are. The column header is
    ''' centred on every call.
    ''' </summary>
    Private Sub ColorProjectSubItem(ByRef ReportItem As ListViewItem)
        '3.2.3
        On Error GoTo ErrorHandler
1330:   Dim reportSubItem As ListViewItem.ListViewSubItem = Nothing
1340:   Dim columnHead As ColumnHeader
1350:   Dim intIndex As Integer = 0
        Dim cProj As cProject
        ' Colour converted from the project's ColorCode index.
        Dim objColor As Color

1360:   If lvResult.Columns.ContainsKey("ProjectValue") Then
1370:       columnHead = lvResult.Columns("ProjectValue")
1380:       If Not columnHead Is Nothing Then
1390:           columnHead.TextAlign = HorizontalAlignment.Center
1400:           intIndex = lvResult.Columns("ProjectValue").Index
1410:           reportSubItem = ReportItem.SubItems(intIndex)
1420:           If Not reportSubItem Is Nothing Then
1430:               If reportSubItem.Text <> "" Then
1440:                   If objGlobalSettings.Projects.dicList.ContainsKey(reportSubItem.Text) Then
1470:                       cProj = objGlobalSettings.Projects.dicList(reportSubItem.Text)
1480:                       If Not cProj Is Nothing Then
1490:                           objColor = GetOleColorFromColorIndex(cProj.ColorCode)
1500:                           Call SetSingleCellBackColor(ReportItem, reportSubItem, objColor)
1510:                           Call SetSingleCellForeColor(ReportItem, reportSubItem, IdealTextColor(objColor))
1520:                       End If
1530:                   End If
1540:               End If
1550:           End If
1560:       End If
1570:       columnHead = Nothing
1580:   End If
1590:   reportSubItem = Nothing

1610:   Exit Sub
' A row with fewer subitems than the column index raises an error here, and that row keeps its
' default colours.
ErrorHandler:
1620:   Call subGlobalErrorHandler(Err, Erl(), "Search.ColorProjectSubItem", "")
        '4.0.0===
    End Sub
#End Region

    ''' <summary>
    ''' Counts the selected rows by walking every item; an empty list gives 0.
    ''' </summary>
    Private Function TotalSelectedItems() As Long
10:     On Error GoTo ErrorHandler
20:     Dim lngCount As Long
30:     Dim item As ListViewItem
40:     If lvResult.Items.Count > 0 Then
50:         For Each item In lvResult.Items
60:             If item.Selected = True Then
70:                 lngCount += 1

80:             End If
90:         Next
100:    End If

110:    TotalSelectedItems = lngCount

120:    Exit Function

' On error the function returns 0, because the count was never assigned to the result.
ErrorHandler:
130:    Call subGlobalErrorHandler(Err, Erl(), "Search.TotalSelectedItems", "")
    End Function

    ''' <summary>
    ''' Sets Selected on every row: True selects all rows and False clears the selection. The
    ''' Checked state is not changed.
    ''' </summary>
    Private Sub CheckAllItems(blnCheck As Boolean)
10:     On Error GoTo ErrorHandler
20:     Dim item As ListViewItem
30:     If lvResult.Items.Count > 0 Then
40:         For Each item In lvResult.Items
50:             item.Selected = blnCheck
60:         Next
70:     End If

80:     Exit Sub

ErrorHandler:
90:     Call subGlobalErrorHandler(Err, Erl(), "Search.CheckAllItems", "")
    End Sub

    ''' <summary>
    ''' Restores the default button captions and disables every action. Each button has a second
    ''' copy with the "2" suffix that mirrors the caption of its primary button. Resume Next keeps
    ''' going past any statement that fails, and Err.Clear leaves no error pending.
    ''' </summary>
    Private Sub ResetToolbar()
        '1.5.0
10:     On Error Resume Next

        '3.2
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
    ''' Enables the actions that work on several rows (delete, approve, decline, print, export) on
    ''' both toolbars. Edit and Info are not touched, so they keep the state ResetToolbar gave them.
    ''' </summary>
    Private Sub MultipleItemsButtons()
        '1.9=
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
        '1.9==
    End Sub


#Region "Sorting items"
    ''' <summary>
    ''' Sorting is done by lvwBooks_ColumnClick.
    ''' </summary>
    Private Sub lvResult_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvResult.ColumnClick
        ' Passes the list, the form's m_SortingColumn field and the index of the clicked column.
        Call lvwBooks_ColumnClick(lvResult, m_SortingColumn, e.Column)
    End Sub
#End Region

#Region "Double-click"
    Private Sub lvResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.DoubleClick
        ' Any error raised inside ShowInfo is swallowed here, so a failed double-click does
        ' nothing visible.
        On Error Resume Next

        ' Shows details for the current selection, the same action as the Info buttons.
        ShowInfo()
    End Sub
#End Region

End Class
