' Builds the ticket form's custom-field grid and the controls that depend on the configured list's
' field mappings. SetUpGrid first hides the time-spent and rate frames and clears the spreadsheet.
' If no list key is set, it shows a placeholder panel with links that appear only in admin mode.
' When a configured list object exists, it fills one row per custom list (a combo cell) and per
' custom field (a cell typed by field type), reading each value through
' funcGetUserDefinedFieldValue from objFields. It then trims, locks and sorts the rows, swaps each
' mapped control against its "not mapped" label using the list's Mappings keys, and resets the
' related-case filter combos.
Imports PeldeNor.IssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' Reads objConfiguredList, strConfiguredListKey and objFields, so those must be set before it
    ''' runs. The two map labels are moved onto the frames' top, left and height first, so a "not
    ''' mapped" label occupies the place of its hidden frame. When objConfiguredList is Nothing the
    ''' method returns straight after the placeholder step: both frames stay hidden,
    ''' blnTimeSpentConfigured stays False, and the related-case combos are not touched. Otherwise
    ''' mVariables.objSelectedConfigureList is pointed at the same list object, so code reading that
    ''' shared variable sees the list shown here.
    ''' </summary>
    Private Sub SetUpGrid()

10:     On Error GoTo ErrorHandler

20:     Dim lngRowID As Long
30:     Dim objSelectedList As cSingleList
        ' Set to True only on the Nothing path, which exits at once, so in both loops below it is
        ' False and every list and field must pass the strFields check. lngRowID above starts at 0
        ' and is the shared next-free-row index: custom lists take rows first and custom fields
        ' continue after them. For example, 3 lists and 2 fields use rows 0 to 4 of the 2000
        ' reserved rows, then RowCount is cut to the non-empty count and the rows are sorted by
        ' column 0, which mixes lists and fields by name.
        Dim blnDefaultMode As Boolean
40:     Dim bAdminMode As Boolean = mIsAdminMode.AdminMode()

50:     blnTimeSpentConfigured = False
60:     Me.frameTimeSpent.Visible = False
70:     Me.frameRate.Visible = False

80:     lblRateMap.Top = Me.frameRate.Top
90:     lblRateMap.Left = Me.frameRate.Left
100:    lblRateMap.Height = Me.frameRate.Height

110:    lblTimeSpentMap.Top = Me.frameTimeSpent.Top
120:    lblTimeSpentMap.Left = Me.frameTimeSpent.Left
130:    lblTimeSpentMap.Height = Me.frameTimeSpent.Height
140:    ClearFPS()

150:    If strConfiguredListKey = "" Then
            ' Shrinks the sheet to two columns and no rows with headers hidden, so only the
            ' placeholder panel shows. This block does not exit. If objConfiguredList is still
            ' set, the grid is rebuilt below and picNoCF is hidden again before the rows are
            ' filled.
            Dim objSheet0 As FarPoint.Win.Spread.SheetView
160:        objSheet0 = fps.ActiveSheet
170:        objSheet0.ColumnCount = 2
180:        objSheet0.RowCount = 0
190:        objSheet0.RowHeader.Visible = False
200:        objSheet0.ColumnHeader.Visible = False
210:        objSheet0 = Nothing
            ' The three add/edit links are shown only when bAdminMode is True, and
            ' mIsAdminMode.AdminMode() is read once at the start. The same texts and visibility
            ' rules are applied again later when a configured list produces no rows, where the
            ' message names that list through the [LIST_NAME] replacement.
            lblNoCustomFields.Text = LANG_TICKET_SELECT_LIST
220:        lbCF.Text = LANG_ADD & ": " & LANG_CUSTOM_FIELDS
230:        lbCL.Text = LANG_ADD & ": " & LANG_CUSTOM_LISTS
250:        lbMapFields.Text = LANG_EDIT & ": " & LANG_FIELDS_MAPPING
260:        lbCF.Visible = bAdminMode
270:        lbCL.Visible = bAdminMode
290:        lbMapFields.Visible = bAdminMode
300:        picNoCF.Visible = True
310:    End If


        '**********************************************************
        ' POPULATE THE CUSTOM FIELD VALUES BASED ON 
        ' 1.  IF THE CF EXISTS ON THE OUTLOOK ITEM
        ' 2.  IF THE CF EXISTS ON THE TEAM SETTINGS
        '**********************************************************


320:    On Error GoTo ErrorHandler
330:    If objConfiguredList Is Nothing Then
340:        blnDefaultMode = True
350:        Exit Sub

360:    End If

370:    mVariables.objSelectedConfigureList = objConfiguredList
380:    blnDefaultMode = False


390:    Dim strSourceListURL As String
410:    strSourceListURL = mCommonCodes.fncClearEndSlash(objConfiguredList.ListSiteURL) & "/Lists/" & objConfiguredList.ListName
420:    picNoCF.Visible = False

430:    Dim strCustFieldName As String
440:    Dim strValue As String
450:    strCustFieldName = ""
460:    strValue = ""
470:    With fps.ActiveSheet
480:        .GrayAreaBackColor = SystemColors.ButtonFace
490:        .ColumnCount = 2
500:        .RowCount = 2000

510:        .ColumnHeader.Cells(0, 0).Text = LANG_CUSTOM_FIELDS
520:        .ColumnHeader.Cells(0, 1).Text = LANG_VALUE

550:        .ColumnHeader.Cells(0, 0).BackColor = SystemColors.ButtonFace
560:        .ColumnHeader.Cells(0, 1).BackColor = SystemColors.ButtonFace
590:        .Columns(0).Width = 120
600:        .Columns(1).Width = 200
630:        .Columns(0).TextIndent = 6
640:        .RowHeader.Visible = False
650:        .ColumnHeader.Visible = False

660:        For Each objSelectedList In mVariables.objTeamSettings.objCustomLists.DicList.Values
670:            Dim blnAdd As Boolean = True
680:            If Not blnDefaultMode Then
690:                If InStr(objConfiguredList.strFields, "CL_" & objSelectedList.ListName) = 0 Then
700:                    blnAdd = False
710:                End If
720:            End If
730:            If blnAdd Then
740:                .SetText(lngRowID, 0, objSelectedList.ListName)
750:                .Cells(lngRowID, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

790:                Dim objLookup2 As FarPoint.Win.Spread.CellType.ComboBoxCellType
800:                objLookup2 = New FarPoint.Win.Spread.CellType.ComboBoxCellType
810:                .Cells(lngRowID, 1).CellType = objLookup2
820:                Dim objListBox As New System.Windows.Forms.ListBox
830:                objSelectedList.ToListbox(objListBox)
840:                objListBox.BackColor = Drawing.Color.Beige
850:                objListBox.BorderStyle = BorderStyle.Fixed3D
860:                objListBox.ForeColor = System.Drawing.Color.Red
870:                objListBox.ItemHeight = 30
880:                objLookup2.ListControl = objListBox

890:                strValue = funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(objSelectedList.ListName), VariantType.String, "")

900:                .SetText(lngRowID, 1, strValue)
910:                lngRowID = lngRowID + 1
920:            End If

930:        Next

            '   '****************************************************************
            '   '* GET ANY ADDITIONAL CUSTOM FIELDS
            '   '****************************************************************
1420:       Dim objField As FarPoint.Win.Spread.CellType.BaseCellType
1430:       Dim objTeamSettings As cCustomField
1440:       For Each objTeamSettings In mVariables.objTeamSettings.objCustomFields.dicList.Values
1450:           Dim blnAdd As Boolean = True

1460:           If Not blnDefaultMode Then
1470:               If InStr(objConfiguredList.strFields, "CF_" & objTeamSettings.Name) = 0 Then
1480:                   blnAdd = False
1490:               End If
1500:           End If
1510:           If blnAdd Then
                    ' For "Note" fields, the cell type from GetCellTypeFromCustomField is assigned
                    ' to this TextCellType, so the type must be a text cell. Otherwise the
                    ' assignment fails and control jumps to ErrorHandler, which leaves the rest of
                    ' the setup undone. Such a note row gets height 100, multiline and a
                    ' 32000-character limit. Currency and Numeric values are left-aligned. An
                    ' empty stored value leaves the value cell blank, but the row still advances
                    ' because the name is already in column 0. Date/Time text goes through
                    ' StringToDate before display.
                    Dim objText As FarPoint.Win.Spread.CellType.TextCellType
1520:               .SetText(lngRowID, 0, objTeamSettings.Name)

1530:               .Cells(lngRowID, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

1540:               objField = GetCellTypeFromCustomField(objTeamSettings.Type)
1550:               .Cells(lngRowID, 1).CellType = objField
1600:               If objTeamSettings.Type = "Note" Then
1610:                   objText = objField
1620:                   .SetRowHeight(lngRowID, 100)
1630:                   objText.MaxLength = 32000
1640:                   objText.Multiline = True
1650:               ElseIf objTeamSettings.Type = "Currency" Or objTeamSettings.Type = "Numeric" Then
1660:                   .Cells(lngRowID, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
1670:               End If

1680:               strValue = funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(objTeamSettings.Name), VariantType.String, "")
1690:               If strValue <> "" Then
1700:                   If objTeamSettings.Type = "Date/Time" Then
1710:                       .SetText(lngRowID, 1, StringToDate(strValue))
1720:                   Else
1730:                       .SetText(lngRowID, 1, strValue)
1740:                   End If

1750:               End If


1760:               lngRowID = lngRowID + 1
1770:           End If
1780:       Next

            '  '****************************************************************
            '  '* Increase or decrease our grid based on the FPS values
            '  '****************************************************************
1790:       .RowCount = .NonEmptyRowCount
1800:       If .RowCount > 0 Then
1810:           LockCells(0, 0, 0, .RowCount - 1, True)

1830:       End If

1910:       If .NonEmptyRowCount = 0 Then
1920:           .ColumnHeader.Visible = False
1930:           .RowHeader.Visible = False

1940:           lblNoCustomFields.Text = Replace(LANG_NO_CUSTOM_FIELDS_DEFINED, "[LIST_NAME]", objConfiguredList.ListName)
1950:           lbCF.Text = LANG_ADD & ": " & LANG_CUSTOM_FIELDS
1960:           lbCL.Text = LANG_ADD & ": " & LANG_CUSTOM_LISTS
1980:           lbMapFields.Text = LANG_EDIT & ": " & LANG_FIELDS_MAPPING
1990:           lbCF.Visible = bAdminMode
2000:           lbCL.Visible = bAdminMode
2020:           lbMapFields.Visible = bAdminMode
2030:           picNoCF.Visible = True
2040:       End If
2050:   End With


        'CHECK FOR FIELD MAPPING
2140:   If Not objConfiguredList Is Nothing Then
2150:       If objConfiguredList.Mappings.dicList.ContainsKey("TimeSpent") Then
2160:           frameTimeSpent.Visible = True
2170:           blnTimeSpentConfigured = True
2180:           lblTimeSpentMap.Visible = False
2190:       Else
2200:           frameTimeSpent.Visible = False
2210:           lblTimeSpentMap.Visible = True
2220:       End If

2230:       If objConfiguredList.Mappings.dicList.ContainsKey("Rate") Then
2240:           frameRate.Visible = True
2250:           lblRateMap.Visible = False
2260:       Else
2270:           frameRate.Visible = False
2280:           lblRateMap.Visible = True
2290:       End If

2300:       If objConfiguredList.Mappings.dicList.ContainsKey("SenderMobile") Then
2310:           tbCallerMobile.Visible = True
2320:           tbCallerMobileNotMapped.Visible = False
2330:       Else
2340:           tbCallerMobile.Visible = False
2350:           tbCallerMobileNotMapped.Visible = True
2360:       End If


2370:       If objConfiguredList.Mappings.dicList.ContainsKey("SenderAddress") Then
2380:           tbCallerAddress.Visible = True
2390:           tbCallerAddressNotMapped.Visible = False
2400:       Else
2410:           tbCallerAddress.Visible = False
2420:           tbCallerAddressNotMapped.Visible = True
2430:       End If

2440:       If objConfiguredList.Mappings.dicList.ContainsKey("SenderContactNumber") Then
2450:           txtCallerPhone.Visible = True
2460:           tbPhoneNotMapped.Visible = False
2470:       Else
2480:           txtCallerPhone.Visible = False
2490:           tbPhoneNotMapped.Visible = True
2500:       End If

2510:       If objConfiguredList.Mappings.dicList.ContainsKey("SenderCompanyName") Then
2520:           cmbCompany.Visible = True
2530:           tbCompanyNotMapped.Visible = False

2540:       Else
2550:           cmbCompany.Visible = False
2560:           tbCompanyNotMapped.Visible = True

2570:       End If


2580:       If objConfiguredList.Mappings.dicList.ContainsKey("ServiceLevel") Then
2590:           cmbServiceLevel.Visible = True
2600:           tbSLANotMapped.Visible = False
2610:           chkDefaultSLAProblem.Enabled = True
2620:           chkDefaultSLACaller.Enabled = True
2630:       Else
2640:           cmbServiceLevel.Visible = False
2650:           tbSLANotMapped.Visible = True
2660:           chkDefaultSLAProblem.Enabled = False
2670:           chkDefaultSLACaller.Enabled = False
2680:       End If

2690:       If objConfiguredList.Mappings.dicList.ContainsKey("ResponseDate") Then
2700:           tlpRespondByDate.Visible = True
2710:           tbRespondByDateNotMapped.Visible = False
2720:       Else
2730:           tlpRespondByDate.Visible = False
2740:           tbRespondByDateNotMapped.Visible = True
2750:       End If

2760:       If objConfiguredList.Mappings.dicList.ContainsKey("Importance") Then
2770:           cmbImportance.Visible = True
2780:           tbImportanceNotMapped.Visible = False
2790:       Else
2800:           cmbImportance.Visible = False
2810:           tbImportanceNotMapped.Visible = True
2820:       End If

2830:       If Not objConfiguredList.Mappings.dicList.ContainsKey("ResolvedDate") Then
2840:           tbCompletedOn.Text = LANG_NOT_MAPPED & ": '" & LANG_RESOLVED_DATE & "'"
2850:           tbCompletedOn.ForeColor = Drawing.Color.Gray

2860:       Else
2870:           tbCompletedOn.ForeColor = System.Drawing.SystemColors.WindowText

2880:       End If
2890:       If Not objConfiguredList.Mappings.dicList.ContainsKey("CompletedBy") Then

2900:           tbCompletedBy.Text = LANG_NOT_MAPPED & ": '" & LANG_COMPLETED_BY & "'"
2910:           tbCompletedBy.ForeColor = Drawing.Color.Gray
2920:       Else
2930:           tbCompletedBy.ForeColor = System.Drawing.SystemColors.WindowText
2940:       End If

2950:       If Not objConfiguredList.Mappings.dicList.ContainsKey("ReceivedTime") Then
2960:           tbRequestReceived.Text = LANG_NOT_MAPPED & ": '" & LANG_REQUEST_RECEIVED & "'"
2970:           tbRequestReceived.ForeColor = Drawing.Color.Gray

2980:       Else
2990:           tbRequestReceived.ForeColor = System.Drawing.SystemColors.WindowText

3000:       End If

3010:       If Not objConfiguredList.Mappings.dicList.ContainsKey("FirstResponseTime") Then
3020:           tbFirstResponse.Text = LANG_NOT_MAPPED & ": '" & LANG_FIRST_RESPONSE_TIME & "'"
3030:           tbFirstResponse.ForeColor = Drawing.Color.Gray

3040:       Else
3050:           tbFirstResponse.ForeColor = System.Drawing.SystemColors.WindowText

3060:       End If

3070:       tbRequestReceived.Tag = "Mail - Received Time"
3080:       tbFirstResponse.Tag = LANG_FIRST_RESPONSE_TIME
3090:       tbCompletedOn.Tag = LANG_RESOLVED_DATE

3100:       tbCallerMobileNotMapped.Tag = LANG_CALLER_MOBILE
3110:       tbPhoneNotMapped.Tag = LANG_CALLER_PHONE
3120:       tbCallerAddressNotMapped.Tag = LANG_CALLER_ADDRESS
3130:       tbCompanyNotMapped.Tag = LANG_CALLER_COMPANY
3140:       tbSLANotMapped.Tag = LANG_SERVICE_LEVEL
3150:       tbRespondByDateNotMapped.Tag = LANG_RESPONSE_DATE
3160:       tbImportanceNotMapped.Tag = LANG_IMPORTANCE
3170:       lblTimeSpentMap.Tag = LANG_TIME_SPENT
3180:       lblRateMap.Tag = LANG_RATE

3190:       lblNoCustomFields.Tag = "CustomFields"


3200:       tbCallerMobileNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_CALLER_MOBILE & "'"
3210:       tbCallerAddressNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_CALLER_ADDRESS & "'"
3220:       tbSLANotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_SERVICE_LEVEL & "'"
3230:       tbRespondByDateNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_RESPONSE_DATE & "'"
3240:       tbImportanceNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_IMPORTANCE & "'"
3250:       tbCompanyNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_CALLER_COMPANY & "'"
3260:       tbPhoneNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_CALLER_PHONE & "'"

3270:       tbCallerMobileNotMapped.ForeColor = Drawing.Color.Gray
3280:       tbCallerAddressNotMapped.ForeColor = Drawing.Color.Gray
3290:       tbSLANotMapped.ForeColor = Drawing.Color.Gray
3300:       tbRespondByDateNotMapped.ForeColor = Drawing.Color.Gray
3310:       tbImportanceNotMapped.ForeColor = Drawing.Color.Gray
3320:       tbPhoneNotMapped.ForeColor = Drawing.Color.Gray
3330:       tbCompanyNotMapped.ForeColor = Drawing.Color.Gray

3340:       tbCallerMobileNotMapped.ReadOnly = True
3350:       tbCallerAddressNotMapped.ReadOnly = True
3360:       tbSLANotMapped.ReadOnly = True
3370:       tbRespondByDateNotMapped.ReadOnly = True
3380:       tbImportanceNotMapped.ReadOnly = True
3390:       tbPhoneNotMapped.ReadOnly = True
3400:       tbCompanyNotMapped.ReadOnly = True

3410:       Dim intCols As Integer
3420:       For intCols = 0 To fps.Sheets(0).ColumnCount - 1
3430:           fps.Sheets(0).Columns(intCols).AllowAutoSort = True
3440:       Next

3450:       fps.Sheets(0).SortRows(0, True, True)
3460:   End If
3470:   lvCallerCases.Items.Clear()
3480:   cmbRelatedCaseFilter.Items.Clear()

3490:   With Me.cmbRelatedCaseFilter.Items
3500:       .Add(LANG_CALLER)
3510:       .Add(LANG_COMPANY)
3520:       .Add(LANG_DOMAIN)
3530:       Me.cmbRelatedCaseFilter.Text = LANG_CALLER
3540:   End With

3550:   With Me.cboCasesRelatedTab
3560:       .Items.Add(LANG_ONGOING_ISSUE)
3570:       .Items.Add(LANG_RESOLVED_ISSUE)
3580:       .Items.Add(LANG_BOTH)
3590:       Me.cboCasesRelatedTab.SelectedIndex = 2
3600:   End With

3610:   Exit Sub

' Err and Erl go to subGlobalErrorHandler together with the method name. Erl reports the numeric
' label of the last numbered line that ran, which is why the statements carry numbers. An error on
' an unlabelled line, such as a Dim with an initializer, is reported against the label before it.
' Execution then falls through to End Sub. Before this, each Mappings key checked above
' (TimeSpent, Rate, SenderMobile and the rest) toggles its control against its "not mapped" box,
' and the Tags on those boxes hold the display names of the fields they stand in for.
ErrorHandler:

3620:   Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.SetUpGrid", "")

    End Sub

End Class
