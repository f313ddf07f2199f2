Imports PeldeNor.TeamIssueTrackerHelper

Partial Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' Clears and rebuilds the grid in a fixed order. With no configured list key, the sheet drops
    ''' to four columns and zero rows and a prompt panel appears. If objConfiguredList is Nothing
    ''' the method exits there, before the logo, mapping toggles and related-ticket combos are set.
    ''' Otherwise rows are written from row 0 into a sheet pre-sized to 2000 rows, then trimmed to
    ''' NonEmptyRowCount. After the mapping toggles, every column allows auto sort and the rows are
    ''' sorted ascending on column 0, so the final order is by name rather than by loop order.
    ''' </summary>
    Private Sub SetUpGrid()
10:     On Error GoTo L0

        ' Counts parent rows that also received a child field in columns 2 and 3. It is reset to 0
        ' before the loops. If it is still 0 at the end, both child columns are hidden. For
        ' example, two parent lists of which only one has its "CLC_" child entry in strFields give
        ' 1, and the child columns stay visible.
        Dim lngCnt As Integer
        ' Loop variable over objTeamSettings.objCustomFields.dicList.Values, and its Type string
        ' picks the cell's behaviour. "Note" becomes a multiline text cell 100 high. "Currency"
        ' and "Numeric" are right aligned. For "Date/Time", a stored non-empty value goes through
        ' StringToDate before SetText. When the stored value is empty, nothing is written, so
        ' column 1 is left as ClearFPS left it.
        Dim objTI As cCustomField
20:     Dim FieldVisible As Boolean
30:     Dim blnAdminMode As Boolean

40:     blnAdminMode = AdminMode()



50:     blnTimeSpentConfigured = False
60:     frameTimeSpent.Visible = False
70:     frameRate.Visible = False
80:     lblRateMap.Top = frameRate.Top
90:     lblRateMap.Left = frameRate.Left
100:    lblRateMap.Height = frameRate.Height

110:    lblTimeSpentMap.Top = frameTimeSpent.Top
120:    lblTimeSpentMap.Left = frameTimeSpent.Left
130:    lblTimeSpentMap.Height = frameTimeSpent.Height


140:    ClearFPS()

150:    If strConfiguredListKey = "" Then
            'No List selected

160:        With fps.ActiveSheet
170:            .ColumnCount = 4
180:            .RowCount = 0

190:            .RowHeader.Visible = False
200:            .ColumnHeader.Visible = False
210:        End With

            ' Shown only on the no-list path. The same picNoCF panel is reused later when a
            ' configured list produces no rows; that path swaps this text for
            ' LANG_NO_CUSTOM_FIELDS_DEFINED with "[LIST_NAME]" replaced by the list name. On both
            ' paths the four add/edit link labels are visible only when AdminMode() returned True.
            lblNoCustomFields.Text = LANG_TICKET_SELECT_LIST

220:        lbCF.Text = LANG_ADD & ": " & LANG_CUSTOM_FIELDS
230:        lbCL.Text = LANG_ADD & ": " & LANG_CUSTOM_LISTS
240:        lbPCL.Text = LANG_ADD & ": " & LANG_CUSTOM_LISTS_PARENT_CHILD
250:        lbMapFields.Text = LANG_EDIT & ": " & LANG_FIELDS_MAPPING
260:        lbCF.Visible = blnAdminMode
270:        lbCL.Visible = blnAdminMode
280:        lbPCL.Visible = blnAdminMode
290:        lbMapFields.Visible = blnAdminMode
300:        picNoCF.Visible = True

310:    End If

320:    On Error GoTo L0

330:    If objConfiguredList Is Nothing Then
340:        FieldVisible = True
350:        Exit Sub
360:    End If

370:    objSelectedConfigureList = objConfiguredList
380:    FieldVisible = False


390:    Dim lngRow As Long
        ' Built from the list's site URL, passed through fncClearEndSlash, followed by "/Lists/"
        ' and the list name. For example, a site URL ending in a slash with list name Tickets
        ' yields the site URL, then a single slash, then Lists/Tickets. The filters below use
        ' InStr on strFields, so a row is shown whenever its prefixed name occurs anywhere in that
        ' string as a substring.
        Dim ListSiteURL As String

        'Set the variables

400:    lngCnt = 0
410:    ListSiteURL = fncClearEndSlash(objConfiguredList.ListSiteURL) & "/Lists/" & objConfiguredList.ListName
420:    picNoCF.Visible = False

        'Set up the fps

430:    Dim objCustomList As cSingleList
440:    Dim booFieldOK As Boolean
450:    Dim UdfValue As String = ""
460:    Dim CurUDFValue As String = ""


470:    With fps.ActiveSheet
480:        .GrayAreaBackColor = System.Drawing.SystemColors.ButtonFace

490:        .ColumnCount = 4
500:        .RowCount = 2000

510:        .ColumnHeader.Cells(0, 0).Text = LANG_CUSTOM_FIELDS
520:        .ColumnHeader.Cells(0, 1).Text = LANG_VALUE
530:        .ColumnHeader.Cells(0, 2).Text = "Child Field"
540:        .ColumnHeader.Cells(0, 3).Text = LANG_VALUE
550:        .ColumnHeader.Cells(0, 0).BackColor = System.Drawing.SystemColors.ButtonFace
560:        .ColumnHeader.Cells(0, 1).BackColor = System.Drawing.SystemColors.ButtonFace
570:        .ColumnHeader.Cells(0, 2).BackColor = System.Drawing.SystemColors.ButtonFace
580:        .ColumnHeader.Cells(0, 3).BackColor = System.Drawing.SystemColors.ButtonFace
590:        .Columns(0).Width = 120
600:        .Columns(1).Width = 214
610:        .Columns(2).Width = 130
620:        .Columns(3).Width = 180
630:        .Columns(0).TextIndent = 6

640:        .RowHeader.Visible = False
650:        .ColumnHeader.Visible = False



660:        For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
670:            booFieldOK = True

680:            If FieldVisible = False Then
690:                If InStr(objConfiguredList.strFields, "CL_" & objCustomList.ListName) = 0 Then
700:                    booFieldOK = False
710:                End If
720:            End If

730:            If booFieldOK = True Then

740:                .SetText(lngRow, 0, objCustomList.ListName)
750:                .Cells(lngRow, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
760:                .Cells(lngRow, 2).BackColor = System.Drawing.SystemColors.ButtonFace
770:                .Cells(lngRow, 3).BackColor = System.Drawing.SystemColors.ButtonFace
780:                .Cells(lngRow, 2).Locked = True
790:                .Cells(lngRow, 3).Locked = True
800:                Dim objCombo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
810:                .Cells(lngRow, 1).CellType = objCombo
820:                Dim lstList5 As New ListBox

830:                objCustomList.ToListbox(lstList5)
840:                lstList5.BackColor = Color.Beige
850:                lstList5.BorderStyle = BorderStyle.Fixed3D
860:                lstList5.ForeColor = Color.Red
870:                lstList5.ItemHeight = 30
880:                objCombo.ListControl = lstList5

                    'Sets value
890:                CurUDFValue = funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(objCustomList.ListName), VariantType.String, "")
900:                .SetText(lngRow, 1, CurUDFValue)
910:                lngRow = lngRow + 1
920:            End If
930:        Next objCustomList

940:        For Each objCustomList In objTeamSettings.objParentLists.DicList.Values
950:            booFieldOK = True

960:            If FieldVisible = False Then
970:                If InStr(objConfiguredList.strFields, "CLP_" & objCustomList.ListName) = 0 Then
980:                    booFieldOK = False
990:                End If
1000:           End If

1010:           If booFieldOK = True Then

1020:               .SetText(lngRow, 0, objCustomList.ListName)
1030:               .Cells(lngRow, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
1040:               Dim objCombo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
1050:               .Cells(lngRow, 1).CellType = objCombo
1060:               Dim lstListListList2 As New ListBox


1070:               objCustomList.ToListbox(lstListListList2)
1080:               lstListListList2.BackColor = Color.Beige
1090:               lstListListList2.BorderStyle = BorderStyle.Fixed3D
1100:               lstListListList2.ForeColor = Color.Red
1110:               lstListListList2.ItemHeight = 30
1120:               objCombo.ListControl = lstListListList2

                    'Sets value
1130:               CurUDFValue = funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(objCustomList.ListName), VariantType.String, "")
1140:               .SetText(lngRow, 1, CurUDFValue)

1150:               If InStr(objConfiguredList.strFields, "CLC_" & objCustomList.ChildName) Then
1160:                   If objCustomList.ChildName <> "" Then


1170:                       lngCnt = lngCnt + 1

                            'Child level custom list
1180:                       .SetText(lngRow, 2, objCustomList.ChildName)
1190:                       .Cells(lngRow, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
1200:                       Dim objCombo2 As New FarPoint.Win.Spread.CellType.ComboBoxCellType
1210:                       .Cells(lngRow, 3).CellType = objCombo2

1220:                       If CurUDFValue <> "" Then
                                'If parent has value then get the correct dependent listbox selected
1230:                           Dim objPCLComboBox As cParentChildList
                                ' Filled only when the parent cell already holds a value. The
                                ' parent-child entry is looked up in objParentChildLists.DicList
                                ' by ChildName, and CurUDFValue, the parent's value, is passed to
                                ' ToListbox, which gives the child combo entries for the current
                                ' parent value. With an empty parent value, objCombo2 gets no list
                                ' control. CurUDFValue is then overwritten with the child's own
                                ' stored value for column 3, so the parent value must be used
                                ' before that line.
                                Dim lstListListList As ListBox
1240:                           objPCLComboBox = objTeamSettings.objParentChildLists.DicList(objCustomList.ChildName)

1250:                           If objPCLComboBox IsNot Nothing Then

1260:                               lstListListList = New ListBox


1270:                               objPCLComboBox.ToListbox(lstListListList, CurUDFValue)


1280:                               lstListListList.BackColor = Color.Beige
1290:                               lstListListList.BorderStyle = BorderStyle.Fixed3D
1300:                               lstListListList.ForeColor = Color.Red
1310:                               lstListListList.ItemHeight = 30
1320:                               objCombo2.ListControl = lstListListList
1330:                           End If
1340:                       End If
                            'Sets value
1350:                       CurUDFValue = funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(objCustomList.ChildName), VariantType.String, "")
1360:                       .SetText(lngRow, 3, CurUDFValue)
1370:                   End If
1380:               End If

1390:               lngRow = lngRow + 1
1400:           End If
1410:       Next objCustomList

            ''Fill the listbox
1440:       For Each objTI In objTeamSettings.objCustomFields.dicList.Values
1450:           booFieldOK = True

1460:           If FieldVisible = False Then
1470:               If InStr(objConfiguredList.strFields, "CF_" & objTI.Name) = 0 Then
1480:                   booFieldOK = False
1490:               End If
1500:           End If

1510:           If booFieldOK = True Then

1520:               .SetText(lngRow, 0, objTI.Name)
1530:               .Cells(lngRow, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General


                    ' Custom field rows never have a child field, so columns 2 and 3 of these rows
                    ' are greyed and locked. The cell type comes from GetCellTypeFromCustomField.
                    ' For "Note", the next branch assigns it to a TextCellType variable, which
                    ' requires that function to return a text cell type for "Note"; any other type
                    ' makes the assignment fail and jumps to L0.
                    Dim objCT As FarPoint.Win.Spread.CellType.BaseCellType
1540:               objCT = GetCellTypeFromCustomField(objTI.Type)
1550:               .Cells(lngRow, 1).CellType = objCT
1560:               .Cells(lngRow, 2).BackColor = .GrayAreaBackColor
1570:               .Cells(lngRow, 3).BackColor = .GrayAreaBackColor
1580:               .Cells(lngRow, 2).Locked = True
1590:               .Cells(lngRow, 3).Locked = True

1600:               If objTI.Type = "Note" Then

                        ' Configures the cell type already assigned to column 1 for this row. The
                        ' value is multiline with up to 32000 characters, and the row height is
                        ' set to 100 so several lines show at once. Currency and Numeric fields
                        ' get only right alignment, and every other type keeps the defaults from
                        ' GetCellTypeFromCustomField.
                        Dim objTextCellType As FarPoint.Win.Spread.CellType.TextCellType
1610:                   objTextCellType = objCT
1620:                   .SetRowHeight(lngRow, 100)
1630:                   objTextCellType.MaxLength = 32000
1640:                   objTextCellType.Multiline = True

1650:               ElseIf objTI.Type = "Currency" Or objTI.Type = "Numeric" Then
1660:                   .Cells(lngRow, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
1670:               End If

1680:               CurUDFValue = funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(objTI.Name), VariantType.String, "")

1690:               If CurUDFValue <> "" Then

1700:                   If objTI.Type = "Date/Time" Then
1710:                       .SetText(lngRow, 1, StringToDate(CurUDFValue))
1720:                   Else
1730:                       .SetText(lngRow, 1, CurUDFValue)
1740:                   End If
1750:               End If

1760:               lngRow = lngRow + 1
1770:           End If
1780:       Next objTI

1790:       .RowCount = .NonEmptyRowCount

1800:       If .RowCount > 0 Then
1810:           LockCells(0, 0, 0, .RowCount - 1, True)
1820:           LockCells(2, 2, 0, .RowCount - 1, True)
1830:       End If

1840:       If lngCnt = 0 Then
1850:           .Columns(2).Visible = False
1860:           .Columns(3).Visible = False
1870:       Else
1880:           .Columns(2).Visible = True
1890:           .Columns(3).Visible = True
1900:       End If

1910:       If .NonEmptyRowCount = 0 Then
1920:           .ColumnHeader.Visible = False
1930:           .RowHeader.Visible = False
1940:           lblNoCustomFields.Text = Replace(LANG_NO_CUSTOM_FIELDS_DEFINED, "[LIST_NAME]", objConfiguredList.ListName)
1950:           lbCF.Text = LANG_ADD & ": " & LANG_CUSTOM_FIELDS
1960:           lbCL.Text = LANG_ADD & ": " & LANG_CUSTOM_LISTS
1970:           lbPCL.Text = LANG_ADD & ": " & LANG_CUSTOM_LISTS_PARENT_CHILD
1980:           lbMapFields.Text = LANG_EDIT & ": " & LANG_FIELDS_MAPPING
1990:           lbCF.Visible = blnAdminMode
2000:           lbCL.Visible = blnAdminMode
2010:           lbPCL.Visible = blnAdminMode
2020:           lbMapFields.Visible = blnAdminMode
2030:           picNoCF.Visible = True
2040:       End If
2050:   End With

        'Set the form logo
2060:   Dim strFormLogoFile As String = ""
2070:   strFormLogoFile = objTeamSettings.FormLogoPath

2080:   If strFormLogoFile <> "" Then
2090:       picMy.ImageLocation = strFormLogoFile
2100:       picAMT.Visible = False
2110:       picMy.Visible = True
2120:       lblAMT.Visible = False
2130:   End If

2140:   If Not objConfiguredList Is Nothing Then


            'Set the fields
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

2830:       If objConfiguredList.Mappings.dicList.ContainsKey("ResolvedDate") = False Then
2840:           tbCompletedOn.Text = LANG_NOT_MAPPED & ": '" & LANG_RESOLVED_DATE & "'"
2850:           tbCompletedOn.ForeColor = Color.Gray
2860:       Else
2870:           tbCompletedOn.ForeColor = SystemColors.WindowText
2880:       End If

2890:       If objConfiguredList.Mappings.dicList.ContainsKey("CompletedBy") = False Then
2900:           tbCompletedBy.Text = LANG_NOT_MAPPED & ": '" & LANG_COMPLETED_BY & "'"
2910:           tbCompletedBy.ForeColor = Color.Gray
2920:       Else
2930:           tbCompletedBy.ForeColor = SystemColors.WindowText
2940:       End If

2950:       If objConfiguredList.Mappings.dicList.ContainsKey("ReceivedTime") = False Then
2960:           tbRequestReceived.Text = LANG_NOT_MAPPED & ": '" & LANG_REQUEST_RECEIVED & "'"
2970:           tbRequestReceived.ForeColor = Color.Gray
2980:       Else
2990:           tbRequestReceived.ForeColor = SystemColors.WindowText
3000:       End If

3010:       If objConfiguredList.Mappings.dicList.ContainsKey("FirstResponseTime") = False Then
3020:           tbFirstResponse.Text = LANG_NOT_MAPPED & ": '" & LANG_FIRST_RESPONSE_TIME & "'"
3030:           tbFirstResponse.ForeColor = Color.Gray
3040:       Else
3050:           tbFirstResponse.ForeColor = SystemColors.WindowText
3060:       End If

            'Tag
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


            'Change text
3200:       tbCallerMobileNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_CALLER_MOBILE & "'"
3210:       tbCallerAddressNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_CALLER_ADDRESS & "'"
3220:       tbSLANotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_SERVICE_LEVEL & "'"
3230:       tbRespondByDateNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_RESPONSE_DATE & "'"
3240:       tbImportanceNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_IMPORTANCE & "'"
3250:       tbCompanyNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_CALLER_COMPANY & "'"
3260:       tbPhoneNotMapped.Text = LANG_NOT_MAPPED & ": '" & LANG_CALLER_PHONE & "'"


            'Change text color
3270:       tbCallerMobileNotMapped.ForeColor = Color.Gray
3280:       tbCallerAddressNotMapped.ForeColor = Color.Gray
3290:       tbSLANotMapped.ForeColor = Color.Gray
3300:       tbRespondByDateNotMapped.ForeColor = Color.Gray
3310:       tbImportanceNotMapped.ForeColor = Color.Gray
3320:       tbPhoneNotMapped.ForeColor = Color.Gray
3330:       tbCompanyNotMapped.ForeColor = Color.Gray

3340:       tbCallerMobileNotMapped.ReadOnly = True
3350:       tbCallerAddressNotMapped.ReadOnly = True
3360:       tbSLANotMapped.ReadOnly = True
3370:       tbRespondByDateNotMapped.ReadOnly = True
3380:       tbImportanceNotMapped.ReadOnly = True
3390:       tbPhoneNotMapped.ReadOnly = True
3400:       tbCompanyNotMapped.ReadOnly = True

3410:       Dim ColumnInt As Integer
            'Set allow auto sort
3420:       For ColumnInt = 0 To (fps.Sheets(0).ColumnCount - 1)
3430:           fps.Sheets(0).Columns(ColumnInt).AllowAutoSort = True
3440:       Next
3450:       fps.Sheets(0).SortRows(0, True, True)
3460:   End If

        'Related tickets
3470:   lvCallerCases.Items.Clear()
3480:   cmbRelatedCaseFilter.Items.Clear()

3490:   With cmbRelatedCaseFilter.Items
3500:       .Add(LANG_CALLER)
3510:       .Add(LANG_COMPANY)
3520:       .Add(LANG_DOMAIN)

3530:       cmbRelatedCaseFilter.Text = LANG_CALLER
3540:   End With

3550:   With cboCasesRelatedTab
3560:       .Items.Add(LANG_ONGOING_ISSUE)
3570:       .Items.Add(LANG_RESOLVED_ISSUE)
3580:       .Items.Add(LANG_BOTH)

3590:       cboCasesRelatedTab.SelectedIndex = 2
3600:   End With

3610:   Exit Sub
' Reached only through On Error GoTo L0, since the normal path leaves by Exit Sub just above. Erl
' reports the last numeric line label executed, so the numbered labels are what locate the
' failure; an unlabelled new line reports the label before it. The handler then ends the method,
' and nothing after the failing step runs. For example, an error inside the custom field loop
' leaves RowCount at 2000 and the mapping controls, logo and related-ticket combos unset.
L0:
3620:   subGlobalErrorHandler(Err, Erl, "adxTicketForm.SetUpGrid", "")
    End Sub

End Class
