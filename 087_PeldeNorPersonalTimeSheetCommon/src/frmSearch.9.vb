Option Explicit On
' The search form's list, filter and search-button code of the database line: written after the
' SharePoint twin's frmSearch.8.vb and frmSearch.9.vb (040), reading the rows of the database
' query (SearchTicketsInList) instead of SharePoint list items.
Imports System.Windows.Forms.ListViewItem

Partial Public Class frmSearch

    ''' <summary>
    ''' A column of the report query's row, or Nothing when the query did not return that column.
    ''' </summary>
    Private Function GetRowValue(ByVal objData As DataRow, ByVal strField As String) As Object
        If objData Is Nothing Then Return Nothing
        If Not objData.Table.Columns.Contains(strField) Then Return Nothing
        Return objData.Item(strField)
    End Function

    Public Sub subAddValuesToList(ByVal objData As DataRow)
10:
        ' An error part way through leaves a partly filled row in the list, with no colour, and
        ' the totals may already include some of its values.
        On Error GoTo EndSub
20:
        Dim subNewSubItem As ListViewItem.ListViewSubItem
        Dim strTicketID As String = ""
30:
40:
        Dim itmCurrent As ListViewItem
        Dim datDate As Date = Date.MinValue
50:
        Dim objCustomField As cCustomField = Nothing
60:
70:
80:
90:
        'check that there are items to print
100:
        If objData Is Nothing Then
            Exit Sub
        End If
110:
        ' The row is skipped only when both ID and Subject are missing. If either one is present,
        ' the row is still added, and the missing one reads as empty.
        If Not objData.Table.Columns.Contains("ID") And Not objData.Table.Columns.Contains("Subject") Then
120:
            Exit Sub
        End If
140:
        Dim blnComplete As Boolean
        Dim strKey As String
        Dim itmSubItemValue As Object
        With objData
150:
            Dim strDueDateField As String
            If blnAppointmentMode Then
160:
                strDueDateField = "EndDate"
170:
            Else
180:
                strDueDateField = "DueDate"
190:
            End If
200:
210:
            ' The due field is EndDate in appointment mode and DueDate otherwise. A date before
            ' Now marks the row completed, which sets its colour, icon and the intCompleted count.
            Dim datDueDate As Date = fNZ(GetRowValue(objData, strDueDateField), vbDate, False)
220:
            If datDueDate < Now() Then
230:
                blnComplete = True
240:
                If blnAppointmentMode Then
250:
                    strKey = "completed_appointment"
260:
                Else
270:
                    strKey = "completed_task"
280:
                End If
290:
            Else
300:
                blnComplete = False
310:
                If blnAppointmentMode Then
320:
                    strKey = "ongoing_appointment"
330:
                Else
340:
                    strKey = "ongoing_task"
350:
                End If
360:
            End If
370:
            If blnComplete Then
380:
                intCompleted = intCompleted + 1
390:
            End If
400:
            strTicketID = fNZ(GetRowValue(objData, "ID"), vbString, False)
410:
420:
            itmSubItemValue = fNZ(GetRowValue(objData, "Subject"), VariantType.Char, False)
430:
            ' The ticket ID becomes the item key. strKey picks the row icon by image key, so the
            ' image list needs all four completed/ongoing keys.
            itmCurrent = lvResult.Items.Add(strTicketID, itmSubItemValue, strKey)
440:
            itmSubItemValue = ""
            ' first group 
450:
            ' The combo text must match the LANG_ constants exactly. Any other text groups every
            ' row under "[Empty]".
            If cmbGroupBy.Text <> LANG_NONE Then
460:
                Select Case cmbGroupBy.Text
                    Case LANG_PROJECT
470:
                        itmSubItemValue = fNZ(GetRowValue(objData, "ProjectValue"), vbString, False)
480:
                    Case LANG_ACTIVITY
490:
                        itmSubItemValue = fNZ(GetRowValue(objData, "ActivityValue"), vbString, False)
500:
                    Case LANG_CATEGORIES
510:
                        itmSubItemValue = fNZ(GetRowValue(objData, "Categories"), vbString, False)
520:
                    Case LANG_IMPORTANCE
530:
                        itmSubItemValue = fNZ(GetRowValue(objData, "Importance"), vbString, False)
540:
                    Case Else
550:
                        itmSubItemValue = ""
560:
                End Select
570:
                ' An empty group value becomes "[Empty]", so the test below is always true. Every
                ' row joins a group whenever grouping is not None, including the Case Else path.
                If itmSubItemValue = "" Then itmSubItemValue = "[Empty]"
580:
                If itmSubItemValue <> "" Then
590:
                    AddToGroup(itmCurrent, itmSubItemValue)
600:
                End If
610:
            End If
620:
630:
            subNewSubItem = Nothing
640:
650:
            itmSubItemValue = ""
660:
            With itmCurrent
670:
                itmSubItemValue = strTicketID
680:
                ' Subitem 0 is the item text (Subject), so the ID is subitem 1. The chosen columns
                ' follow from index 2 in DicList order, and the column headers must be laid out in
                ' the same order.
                subNewSubItem = .SubItems.Add(itmSubItemValue)
690:
                For Each strFldName As String In CurrentChosenColumns.DicList.Values
700:
                    itmSubItemValue = ""
710:
                    If strFldName = "DueDate" Or strFldName = "StartDate" Or strFldName = "EndDate" Or strFldName = "ReportedDate" Or strFldName = "CreationTime" Or strFldName = "Created" Then
720:
                        ' In task mode an EndDate column is read from DueDate. The subitem Name
                        ' set below is the remapped name, so lookups by name must use DueDate and
                        ' TotalWork, not the column names.
                        If blnAppointmentMode = False And strFldName = "EndDate" Then
                            strFldName = "DueDate"
                        End If
730:
                        datDate = fNZ(GetRowValue(objData, strFldName), vbDate, False)
740:
                        If IsValidDate(datDate) Then
750:
                            subNewSubItem = .SubItems.Add(datDate)
760:
                            itmSubItemValue = datDate
770:
                        Else
780:
                            subNewSubItem = .SubItems.Add("")
790:
                            itmSubItemValue = ""
800:
                        End If
810:
                    Else
820:
                        If objGlobalSettings.objCustomFields.dicList.ContainsKey(strFldName) Then
830:
                            objCustomField = objGlobalSettings.objCustomFields.dicList.Item(strFldName)
840:
                            If objCustomField.Type = "Date/Time" Then
850:
                                datDate = fNZ(GetRowValue(objData, strFldName), vbDate, False)
860:
                                If IsValidDate(datDate) Then
870:
                                    subNewSubItem = .SubItems.Add(datDate)
880:
                                    itmSubItemValue = CStr(datDate)
890:
                                Else
900:
                                    subNewSubItem = .SubItems.Add("")
910:
                                    itmSubItemValue = ""
920:
                                End If
930:
                            ElseIf objCustomField.Type = "Number" Or objCustomField.Type = "Currency" Then
940:
                                itmSubItemValue = fNZ(GetRowValue(objData, strFldName), vbDouble, False)
950:
                                itmSubItemValue = itmSubItemValue
960:
                                subNewSubItem = .SubItems.Add(itmSubItemValue)
970:
                            ElseIf objCustomField.Type = "Yes/No" Then
980:
                                Dim blnYesNo As Boolean
                                blnYesNo = fNZ(GetRowValue(objData, strFldName), vbBoolean, False)
990:
                                subNewSubItem = .SubItems.Add(blnYesNo)
1000:
                                itmSubItemValue = CStr(blnYesNo)
1010:
                            Else
1020:
                                itmSubItemValue = fNZ(GetRowValue(objData, strFldName), vbString, False)
                                'print date fields or others
1030:
                                subNewSubItem = .SubItems.Add(itmSubItemValue)
1040:
                            End If
1050:
                        Else
1060:
                            ' After this remap the field name is TotalWork, which falls to Case
                            ' Else below. So dbTotalDuration only grows in appointment mode, and
                            ' in task mode the cell shows TotalWork as text.
                            If blnAppointmentMode = False And strFldName = "Duration" Then
                                strFldName = "TotalWork"
                            End If
1070:
                            Select Case strFldName
                                Case "BillableHours", "Duration"
1080:
                                    itmSubItemValue = fNZ(GetRowValue(objData, strFldName), vbDouble, False)
1090:
                                    If strFldName = "Duration" Then
1100:
                                        dbTotalDuration = dbTotalDuration + itmSubItemValue
1110:
                                    Else
1120:
                                        dbTotalBillableHours = dbTotalBillableHours + itmSubItemValue
1130:
                                    End If
1140:
                                Case "TotalCost", "Rate"
1150:
                                    ' Cost and rate are rounded to two decimals before they are
                                    ' added, so the totals sum the rounded values. For example,
                                    ' 10.004 + 10.004 totals 20.00, not 20.008.
                                    itmSubItemValue = FormatNumber(fNZ(GetRowValue(objData, strFldName), vbDouble, False), 2)
1160:
                                    If strFldName = "Rate" Then
1170:
                                        dbTotalRate = dbTotalRate + itmSubItemValue
1180:
                                    Else
1190:
                                        dbTotalCost = dbTotalCost + itmSubItemValue
1200:
                                    End If
1210:
                                Case Else
1220:
                                    itmSubItemValue = fNZ(GetRowValue(objData, strFldName), vbString, False)
                            End Select
1230:
                            ' A blank value is shown as a single space rather than an empty
                            ' string.
                            If CStr(itmSubItemValue) = "" Then
                                itmSubItemValue = " "
                            End If
1240:
                            subNewSubItem = .SubItems.Add(itmSubItemValue)
1250:
                        End If
1260:
                    End If
1270:
                    subNewSubItem.Name = strFldName
1280:
                Next
1290:
            End With
            ' colour the row
1300:
            If blnComplete Then
1310:
                SetBackColor(itmCurrent, CompletedColor)
1320:
            Else
1330:
                SetBackColor(itmCurrent, OngoingColor)
1340:
            End If
1350:
        End With
1360:
        ' This must run after the row colour is set, so the project cell's colour wins over the
        ' row background.
        ColorProjectSubItem(itmCurrent)
1370:
        itmCurrent = Nothing
1380:
        Exit Sub
EndSub:
1390:
        subGlobalErrorHandler(Err, Erl, "Search.AddToView", "")
    End Sub
    Private Function BillableHoursFormat(ByVal intHours As Double) As Double
10:
        On Error GoTo EndSub
20:
40:
        If objMySettings.intShowDurationIn Then
50:
            On Error Resume Next
60:
            ' The value is divided by 60 and rounded to one decimal, so 90 gives 1.5 and 100 gives
            ' 1.7. If the conversion fails, the error is cleared and the result stays 0.
            BillableHoursFormat = CDbl(FormatNumber(intHours / 60, 1))
70:
            Err.Clear()
80:
        Else
90:
            BillableHoursFormat = intHours
100:
        End If
120:
        Exit Function
130:
EndSub:
140:
        subGlobalErrorHandler(Err, Erl, "Search.BillableHoursFormat", "")
    End Function
    Private Sub ColorProjectSubItem(ByRef ReportItem As ListViewItem)
        On Error GoTo EndSub
1330:
        Dim subSP As ListViewItem.ListViewSubItem = Nothing
1340:
1350:
        Dim objColumnHeader As ColumnHeader
        Dim intCol As Integer = 0
1360:
        ' A subitem index matches its column index, so the column keyed "ProjectValue" gives the
        ' cell. Its text must be a project name key in Projects.dicList for the cell to be
        ' coloured.
        If lvResult.Columns.ContainsKey("ProjectValue") Then
1370:
            objColumnHeader = lvResult.Columns.Item("ProjectValue")
1380:
            If objColumnHeader IsNot Nothing Then
1390:
                objColumnHeader.TextAlign = HorizontalAlignment.Center
1400:
                intCol = lvResult.Columns.Item("ProjectValue").Index
1410:
                subSP = ReportItem.SubItems(intCol)
1420:
                If subSP IsNot Nothing Then
1430:
                    If subSP.Text <> "" Then
1440:
                        If objGlobalSettings.Projects.dicList.ContainsKey(subSP.Text) Then
1450:
1460:
1470:
                            Dim objProject As cProject = objGlobalSettings.Projects.dicList(subSP.Text)
1480:
                            If objProject IsNot Nothing Then
1490:
                                Dim objColor As Color = GetOleColorFromColorIndex((objProject.ColorCode))
1500:
                                SetSingleCellBackColor(ReportItem, subSP, objColor)
1510:
                                ' The text colour is chosen from the back colour so the project
                                ' name stays readable.
                                SetSingleCellForeColor(ReportItem, subSP, IdealTextColor(objColor))
1520:
                            End If
1530:
                        End If
1540:
                    End If
1550:
                End If
1560:
            End If
1570:
            objColumnHeader = Nothing
1580:
        End If
1590:
        subSP = Nothing
1610:
        Exit Sub
EndSub:
1620:
        subGlobalErrorHandler(Err, Erl, "Search.ColorProjectSubItem", "")
    End Sub


    Private Function TotalSelectedItems() As Long
10:
        On Error GoTo EndSub
20:
30:
        'total selected
40:
        Dim lngCount As Long
        If lvResult.Items.Count > 0 Then
50:
            Dim itmInCon As ListViewItem
            For Each itmInCon In lvResult.Items
60:
                If itmInCon.Selected Then
70:
                    lngCount = lngCount + 1
80:
                End If
90:
            Next
100:
        End If
110:
        TotalSelectedItems = lngCount
120:
        Exit Function
EndSub:
130:
        subGlobalErrorHandler(Err, Erl, "Search.TotalSelectedItems", "")
    End Function

    Private Sub CheckAllItems(ByVal blnCheck As Boolean)
10:
        On Error GoTo EndSub
20:
30:
        If lvResult.Items.Count > 0 Then
40:
            Dim itmInCon As ListViewItem
            For Each itmInCon In lvResult.Items
50:
                ' This sets Selected, not Checked. Each change raises SelectedIndexChanged, which
                ' recomputes the toolbar.
                itmInCon.Selected = blnCheck
60:
            Next
70:
        End If
80:
        Exit Sub
EndSub:
90:
        subGlobalErrorHandler(Err, Erl, "Search.CheckAllItems", "")
    End Sub
    Private Sub ResetToolbar()
10:
        On Error Resume Next
20:
        ' The Edit caption is restored as well as disabled, so a changed caption does not carry
        ' over to the next selection.
        cmdEdit.Text = "Edit"
50:
        cmdEdit2.Text = cmdEdit.Text
80:
        cmdEdit.Enabled = False
90:
        cmdDelete2.Enabled = False
100:
        cmdDelete.Enabled = False
140:
        cmdEdit2.Enabled = False
150:
        cmdPrint2.Enabled = False
160:
        cmdInfo.Enabled = False
170:
        cmdInfo2.Enabled = False
190:
        cmdExport.Enabled = False
200:
        cmdExport2.Enabled = False
210:
        cmdPrint.Enabled = False
220:
        Err.Clear()

    End Sub

    Private Sub MultipleItemsButtons()
10:
        On Error Resume Next
20:
        cmdDelete.Enabled = True
30:
        cmdDelete2.Enabled = True
90:
        cmdPrint.Enabled = True
100:
        cmdPrint2.Enabled = True
110:
        cmdExport.Enabled = True
120:
        cmdExport2.Enabled = True
130:
        Err.Clear()

    End Sub
    Private Sub lvResult_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvResult.ColumnClick
        lvwBooks_ColumnClick(lvResult, m_SortingColumn, e.Column)
    End Sub
    Private Sub lvResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.DoubleClick
        On Error Resume Next
        ' Any error from ShowInfo is ignored, so a double-click never raises.
        ShowInfo()
    End Sub
    Private Sub lvResult_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.SelectedIndexChanged
10:
        On Error GoTo EndSub
20:
        Dim item As ListViewItem = Nothing
30:
        ' With several rows selected, only Delete, Print and Export are enabled. Info and Edit
        ' stay off because they act on a single row.
        If lvResult.SelectedItems.Count > 1 Then
40:
            ResetToolbar()
50:
            MultipleItemsButtons()
60:
        Else
70:
            If lvResult.SelectedItems.Count = 1 Then
                item = lvResult.SelectedItems.Item(0)
80:
                If item IsNot Nothing Then
120:
                    cmdDelete.Enabled = True
140:
                    cmdInfo.Enabled = True
160:
                    cmdEdit.Enabled = True
170:
                    cmdExport.Enabled = True
180:
                    cmdPrint.Enabled = True
220:
                    cmdInfo2.Enabled = True
230:
                    cmdPrint2.Enabled = True
240:
                    cmdEdit2.Enabled = True
250:
                    cmdDelete2.Enabled = True
260:
                    cmdExport2.Enabled = True
450:
                    cmdEdit2.Enabled = cmdEdit.Enabled
460:
                End If
470:
            Else
480:
                ' With no rows selected, every action is disabled.
                ResetToolbar()
490:
            End If
500:
        End If
510:
        Exit Sub
EndSub:
520:
        subGlobalErrorHandler(Err, Erl, "Search.lvResult_SelectedIndexChanged", "")
    End Sub
    Private Sub cmbSearchFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSearchFields.SelectedIndexChanged
        SearchFilterChange()
    End Sub
    Private Sub SearchFilterChange()
10:
        On Error Resume Next
20:
        ' All panels are hidden first so that at most one shows. Index 0, or any index above 6,
        ' leaves none visible.
        FrameKeyword.Visible = False
30:
        FrameProblem.Visible = False
40:
        FrameCustomFields.Visible = False
50:
        frameDuration.Visible = False
90:
        FrameImportance.Visible = False
150:
        ' These indexes must follow the item order in cmbSearchFields. Indexes 3 and 4 share
        ' frameDuration, with only the caption differing.
        Select Case cmbSearchFields.SelectedIndex
            Case 1
                FrameKeyword.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
160:
                FrameKeyword.Visible = True
170:
            Case 2
                FrameProblem.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
180:
                FrameProblem.Visible = True
210:
            Case 3
                frameDuration.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
220:
                frameDuration.Visible = True
230:
            Case 4
                frameDuration.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
240:
                frameDuration.Visible = True
310:
            Case 5
                FrameImportance.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
320:
                FrameImportance.Visible = True
370:
            Case 6
                FrameCustomFields.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
380:
                FrameCustomFields.Visible = True
390:
        End Select
        Err.Clear()
    End Sub
    Private Sub cboCustomFieldNames_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCustomFieldNames.SelectedIndexChanged
10:
        On Error GoTo EndSub
20:
        Dim strName As String = CStr(cboCustomFieldNames.SelectedItem)
30:
40:
50:
        Dim objControls As cCustomLists
        objControls = objGlobalSettings.objCustomLists
100:
        ' The value choices are cleared first, so a field with no custom list leaves them empty
        ' rather than showing the previous field's values.
        cboCustomFieldValue.Items.Clear()
110:
        If objControls.DicList.ContainsKey(strName) Then
120:
            ' If the lookup fails, objColumns stays Nothing and nothing is added.
            On Error Resume Next
130:
            Dim objColumns As cCustomList = objControls.DicList.Item(strName)
140:
            Err.Clear()
150:
            On Error GoTo EndSub
160:
            If objColumns IsNot Nothing Then
170:
                subAddToComboOrList(cboCustomFieldValue, objColumns.objValues.dicList, True)
180:
            End If
190:
        End If
200:
        objControls = Nothing
210:
        Exit Sub
EndSub:
220:
        subGlobalErrorHandler(Err, Erl, "Search.cboCustomFieldNames_SelectedIndexChanged", "")
    End Sub
    ''' <summary>
    ''' Rebuilds the activity list for the chosen project. The list is cleared first, so tasks from
    ''' the previous project never remain. A project missing from Projects, or one with no entry in
    ''' AllTasksProjects, leaves the list empty. The lookup runs under On Error Resume Next, so a
    ''' failed lookup is not reported and leaves strSingleList as Nothing.
    ''' </summary>
    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProject.SelectedIndexChanged
10:     On Error GoTo Err_Handler
        ' Selection changes can arrive before the settings exist. Leaving here skips the Clear, so
        ' the activity list keeps whatever items it already had.
        If objGlobalSettings Is Nothing Then Exit Sub
20:
30:     cmbActivity.Items.Clear()
40:     If objGlobalSettings.Projects.dicList.ContainsKey(cmbProject.Text) = True Then
50:         On Error Resume Next
60:         Dim strSingleList As cSingleList = objGlobalSettings.AllTasksProjects.Item(cmbProject.Text)
70:         Err.Clear()
80:         If strSingleList IsNot Nothing Then
90:             subAddToComboOrList(cmbActivity, strSingleList.dicList, True)
100:        End If
110:    End If
120:    Exit Sub
' Erl reports the numbered label of the failing line, so the line labels in this method must stay
' in place for the log to be useful.
Err_Handler:
130:    Call subGlobalErrorHandler(Err, Erl, "Search.cmbCategory_SelectedIndexChanged", "")
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Search()
    End Sub

    ''' <summary>
    ''' Only shows the progress bar and starts TimerSearch. This handler returns at once, so the bar
    ''' can paint before the timer's tick does any work on the UI thread. Errors here are ignored.
    ''' </summary>
    Private Sub Search()
10:     On Error Resume Next
20:     pb.Visible = True
30:     TimerSearch.Enabled = True
40:     Err.Clear()
    End Sub

End Class
