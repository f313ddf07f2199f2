' Lists the items of the Outlook folder in the active window that are older than a chosen cutoff
' date, then lets the user export or permanently delete the checked ones. On load the form
' captures the folder and fills the period combo, and choosing a period sets the dtOld picker.
' Show turns dtOld into a SQL query run through mRedemption's MAPITable. It fills Lv with one row
' per item, keyed by EntryID, and stores the folder's StoreID in Lv.Tag. Export and Delete turn
' each checked row back into an item with GetItemFromID, using that key and tag, so Show must run
' before either of them has anything to act on.
Imports Microsoft.Office.Interop

Public Class frmOldEmails
    ''' <summary>
    ''' Read once at load, and nothing in this form reassigns it; when it is Nothing the search
    ''' leaves the list empty.
    ''' </summary>
    Public objOutlookFolder As Outlook.MAPIFolder

    Private Sub subGetSettings()
10:     On Error GoTo L0
20:     With cboTimePeriod
30:         .Items.Add("This Week")
40:         .Items.Add("This Month")
50:         .Items.Add("This Quarter")
60:         .Items.Add("This Year")
70:         .Items.Add("This Particular Date")
            ' Index 3 is "This Year"; setting it raises cboTimePeriod_SelectedIndexChanged, so
            ' dtOld starts at 1 January of the current year before anything is shown.
            .SelectedIndex = 3
80:     End With
        ' Exit Sub keeps normal flow from falling into the L0 handler.
        Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.subGetSettings")
    End Sub

    ''' <summary>
    ''' Uses ReceivedTime for mail folders and CreationTime for other folders, and prefixes each
    ''' subject with a running number. Rows with an empty EntryID are skipped, but the result label
    ''' still reports the recordset's RecordCount.
    ''' </summary>
    Private Sub SearchOldItemsInOutlookFolderForOutput()
10:     On Error GoTo L0
20:     Dim strAttachmentFolderPath As String = ""
30:     Dim strSQL As String = ""
40:     Dim objRecordSet As Object = Nothing
50:     Dim objRedemption As Object = Nothing
60:     Dim strEntryID As String = ""
70:     Dim strSubject As String = ""
80:     Dim strReceivedDate As String = ""
90:     Dim strBillingInformation As String = ""
100:    Dim objNamespace As Object = Nothing
110:    Dim li As ListViewItem = Nothing
120:    Dim lRecordCount As Long = 0
130:    Dim strFieldName As String = ""

140:    Lv.Items.Clear()

150:    If Not objOutlookFolder Is Nothing Then
160:        Lv.Tag = objOutlookFolder.StoreID

170:        objRedemption = mRedemption.RedemptionLoaded.MAPITable
180:        If Not objRedemption Is Nothing Then
190:            objRedemption.Item = objOutlookFolder.Items

200:            If objOutlookFolder.DefaultItemType = Outlook.OlItemType.olMailItem Then
210:                strFieldName = "ReceivedTime"
220:            Else
230:                strFieldName = "CreationTime"
240:            End If

250:            strAttachmentFolderPath = GetAttachmentFolderPathFromRegistry(objOutlookFolder.FolderPath)
260:            If chkExcludeExportedItems.Checked Then
270:                strSQL = "Select EntryID, Subject, BillingInformation, " & strFieldName & " from Folder " _
                        & "where " & strFieldName & " < '" & OldDaysDate() & "' " _
                        & "and BillingInformation <> 'MEO'"
280:            Else
290:                strSQL = "Select EntryID, Subject, BillingInformation, " & strFieldName & " from Folder " _
                        & "where " & strFieldName & " < '" & OldDaysDate() & "'"
300:            End If
                ' Errors from ExecSQL are swallowed here, so a failed query leaves objRecordSet as
                ' Nothing and the user sees "No items found!" instead of the global handler.
                On Error Resume Next
310:            objRecordSet = objRedemption.ExecSQL(strSQL)
                Err.Clear()
                ' Restores the jump to L0 so later failures, such as reading recordset fields,
                ' reach subGlobalErrorHandler.
                On Error GoTo L0
320:            If Not objRecordSet Is Nothing Then
330:                If objRecordSet.RecordCount > 0 Then
340:                    Do While Not objRecordSet.EOF
350:                        lRecordCount = lRecordCount + 1
360:                        strEntryID = fNZ(objRecordSet.Fields("EntryID").Value, VariantType.Char)
370:                        strSubject = lRecordCount & " " & fNZ(objRecordSet.Fields("Subject").Value, VariantType.Char)
380:                        strReceivedDate = fNZ(objRecordSet.Fields(strFieldName).Value, VariantType.Char)
390:                        strBillingInformation = fNZ(objRecordSet.Fields("BillingInformation").Value, VariantType.Char)

400:                        If strEntryID <> "" Then
410:                            li = Lv.Items.Add(strEntryID, strSubject, "mail")
420:                            li.SubItems.Add(strReceivedDate)
430:                            If strBillingInformation = "MEO" Then
440:                                li.SubItems.Add("Yes")
450:                            Else
460:                                li.SubItems.Add("No")
470:                            End If
480:                        End If
490:                        objRecordSet.MoveNext()
500:                    Loop
510:                    lblResult.Text = "Items older than " & FormatDateTime(dtOld.Value, vbLongDate) & " : (" & objRecordSet.RecordCount & ")"
520:                Else
530:                    lblResult.Text = "No items found!"
540:                End If
550:                objRecordSet.Close()
560:                objRecordSet = Nothing
                Else
                    ' Reached when the query failed or returned no recordset at all.
                    lblResult.Text = "No items found!"
570:            End If
580:        End If
590:    End If

600:    objNamespace = Nothing

610:    objRedemption = Nothing

630:    objRecordSet = Nothing
640:    Exit Sub
L0:
650:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.SearchOldItemsInOutlookFolderForOutput")
    End Sub

    ''' <summary>
    ''' Returns the dtOld date as year-month-day followed by " 00:00", with month and day passed
    ''' through GetLeadingZeroFormat. The time of day is dropped, and the query compares with
    ''' "&lt;", so items from the cutoff day itself are never listed.
    ''' </summary>
    Function OldDaysDate() As String
10:     'This function will return the old days date to be used in filtering Outlook items

20:     On Error GoTo L0

30:     Dim dtValue As Date = dtOld.Value
40:     OldDaysDate = Year(dtValue) & "-" & GetLeadingZeroFormat(Month(dtValue)) & "-" & GetLeadingZeroFormat(DateAndTime.Day(dtValue)) & " 00:00"

50:     Exit Function
' On error the handler runs and the function returns its default value.
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OldDaysDate")
    End Function

    Private Sub cmdShow_Click(sender As Object, e As EventArgs) Handles cmdShow.Click
        On Error GoTo L0
        ' Apart from a confirmed delete, this is the only call that fills Lv.
        SearchOldItemsInOutlookFolderForOutput()
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdShow_Click")
    End Sub

    ''' <summary>
    ''' Maps the combo index to the cutoff date held in dtOld.
    ''' </summary>
    Private Sub cboTimePeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTimePeriod.SelectedIndexChanged
10:     On Error GoTo L0
        ' The picker stays hidden for the preset periods and is shown only for "This Particular
        ' Date".
        dtOld.Visible = False
20:     Select Case cboTimePeriod.SelectedIndex
            ' Weekday with Sunday as first day returns 1 to 7. On a Wednesday (4) it subtracts 3
            ' days, giving the preceding Sunday at the current time; OldDaysDate later drops the
            ' time.
            Case 0
30:             dtOld.Value = DateAdd(DateInterval.Day, (Weekday(Now, FirstDayOfWeek.Sunday) - 1) * -1, Now)
40:         Case 1
50:             dtOld.Value = DateSerial(Year(Now), Month(Now), 1)
60:         Case 2
70:             dtOld.Value = GetThisQuarterStartDate()
80:         Case 3
90:             dtOld.Value = DateSerial(Year(Now), 1, 1)
100:        Case 4
110:            dtOld.Value = DateAdd(DateInterval.Day, -7, Now)
                ' Case 4 starts seven days back as a default and shows the picker so the user can
                ' choose another date.
                dtOld.Visible = True
120:    End Select
        Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cboTimePeriod_SelectedIndexChanged")
    End Sub

    Private Sub frmOldEmails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0

        ' Captured once here, so the listing and later actions keep this folder even if the active
        ' window changes.
        objOutlookFolder = GetOutlookFolderFromActiveWindow()

        ' Fills the combo, which also sets the first cutoff through the selection-change event.
        subGetSettings()
        Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmOldEmails_Load")
    End Sub

    ''' <summary>
    ''' Does nothing unless GetAttachmentFolderPathSetByUser returns a non-empty path to a folder
    ''' that exists. Each checked row's Name holds the EntryID given as the key in Items.Add, and
    ''' Lv.Tag holds the store. Lookup failures are suppressed and the item is then skipped if
    ''' objItem is Nothing.
    ''' </summary>
    Private Sub cmdExport_Click(sender As Object, e As EventArgs) Handles cmdExport.Click
10:     On Error GoTo L0
20:     Dim li As ListViewItem
30:     Dim strEntryID As String = ""
40:     Dim objItem As Object = Nothing
50:     Dim strOutputFolder As String = ""

60:     strOutputFolder = GetAttachmentFolderPathSetByUser(objOutlookFolder)
70:     If strOutputFolder <> "" Then
80:         If My.Computer.FileSystem.DirectoryExists(strOutputFolder) Then
90:             If Lv.CheckedItems.Count > 0 Then
100:                For Each li In Lv.CheckedItems
110:                    strEntryID = li.Name
120:                    On Error Resume Next
130:                    objItem = CType(ounCurrNameSpace, Outlook._NameSpace).GetItemFromID(strEntryID, Lv.Tag)
140:                    Err.Clear()
150:                    On Error GoTo L0
160:                    If Not objItem Is Nothing Then
170:                        ProcessEmail(objItem, True, strOutputFolder, False, False)
180:                    End If
190:                Next
                    ' The count shown is the number of checked rows, not the number of items
                    ' actually passed to ProcessEmail.
                    PopupMessage(Lv.CheckedItems.Count & " items exported to '" & strOutputFolder & "' successfully!", "PeldeNor MSG Exporter for Outlook")
200:            End If
210:        End If
220:    End If
230:    Exit Sub
L0:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdExport_Click")
    End Sub

    ''' <summary>
    ''' Asks for confirmation first. Each item is closed with olDiscard before Delete so unsaved
    ''' changes in an open window are dropped. The list is then rebuilt with the same query, so
    ''' deleted rows disappear.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
10:     On Error GoTo L0
20:     Dim li As ListViewItem
30:     Dim strEntryID As String = ""
40:     Dim objItem As Object = Nothing
50:     Dim nResponse As MsgBoxResult

60:     If Lv.CheckedItems.Count > 0 Then
70:         nResponse = MsgBox("Are you sure you want to permanently delete the " & Lv.CheckedItems.Count & " checked items from your Outlook folder '" & objOutlookFolder.FolderPath & "'", vbYesNo + vbInformation, "PeldeNor MSG Exporter for Outlook")
80:         If nResponse = MsgBoxResult.Yes Then
90:             For Each li In Lv.CheckedItems
100:                strEntryID = li.Name
110:                On Error Resume Next
120:                objItem = CType(ounCurrNameSpace, Outlook._NameSpace).GetItemFromID(strEntryID, Lv.Tag)
130:                Err.Clear()
140:                On Error GoTo L0
150:                If Not objItem Is Nothing Then
160:                    objItem.Close(Outlook.OlInspectorClose.olDiscard)
170:                    Err.Clear()
180:                    objItem.Delete()
190:                End If
200:            Next
210:            PopupMessage(Lv.CheckedItems.Count & " items deleted successfully!", "PeldeNor MSG Exporter for Outlook")
220:            SearchOldItemsInOutlookFolderForOutput()
230:        End If
240:    End If
250:    Exit Sub
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdDelete_Click")
    End Sub

    ''' <summary>
    ''' Copies the box's state onto every row; with an empty list nothing changes.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
10:     On Error GoTo L0
20:     Dim li As ListViewItem

30:     If Lv.Items.Count > 0 Then
40:         For Each li In Lv.Items
50:             li.Checked = chkAll.Checked
60:         Next
70:     End If

80:     li = Nothing
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "chkAll_CheckedChanged")
    End Sub
End Class
