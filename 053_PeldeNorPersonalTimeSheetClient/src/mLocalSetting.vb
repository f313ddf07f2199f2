' Reports overdue Outlook tasks and calendar items that have no ReportedID value yet.
' AutoReportOverdueItems builds one query per default folder, testing tasks on DueDate and
' appointments on End against the current time, and passes each query to SearchFolderItemsOverDue.
' That routine runs the query over the folder's items and sends each matching entry ID, with the
' folder's store ID, to ReportItemToDB_RDO. Numbered lines let Erl tell subGlobalErrorHandler
' where a failure happened.
Imports PeldeNor.PersonalTimeSheetCommon

Module mLocalSetting

    ''' <summary>
    ''' Only items whose ReportedID named property equals the empty string match, so items that
    ''' already carry a value are left out.
    ''' </summary>
    Public Sub AutoReportOverdueItems()
10:     On Error GoTo L0
20:     Dim strSQL As String
30:     Dim objFolders As Object = Nothing

40:     objFolders = objRdoSession.GetDefaultFolder(olTasks)
50:     strSQL = "SELECT EntryID FROM FOLDER WHERE DueDate < '" & GetRedemptionFriendlyDate(Now(), True) & "' AND " & """" & "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ReportedID" & """" & " = ''"
60:     SearchFolderItemsOverDue(objFolders, strSQL)

70:     objFolders = objRdoSession.GetDefaultFolder(olCalendar)
80:     strSQL = "SELECT EntryID FROM FOLDER WHERE End < '" & GetRedemptionFriendlyDate(Now(), True) & "' AND " & """" & "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ReportedID" & """" & " = ''"
90:     SearchFolderItemsOverDue(objFolders, strSQL)

100:    objFolders = Nothing
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "Main.AutoReportOverdueItems", "")
    End Sub

    ''' <summary>
    ''' The store ID is read once from the folder and reused for every row, and rows with an empty
    ''' EntryID are skipped.
    ''' </summary>
    Private Sub SearchFolderItemsOverDue(oufFolder As Object, strSQL As String)
10:     On Error GoTo L0
20:     Dim objRecordSet As Object
30:     Dim objFilterTable As Object
40:     Dim strEntryID As String
50:     Dim strStoreId As String
60:
70:     objFilterTable = RedemptionLoaded.MAPITable
80:     If objFilterTable Is Nothing Then
            ' Without a MAPITable, nothing is queried or reported, and no error is raised.
            Exit Sub
        End If

90:     strStoreId = oufFolder.StoreID
100:    objFilterTable.Item = oufFolder.Items
110:    objRecordSet = objFilterTable.ExecSQL(strSQL)

120:    If Not objRecordSet Is Nothing Then
            ' Loop until the end of the recordset
130:        If objRecordSet.RecordCount > 0 Then
140:            Do While objRecordSet.EOF = False
150:                strEntryID = fNZ(objRecordSet.Fields.Item("EntryID").Value, VariantType.Char, False)
160:                If strEntryID <> "" Then
170:                    ReportItemToDB_RDO(strStoreId, strEntryID, "")
180:                End If
190:                objRecordSet.MoveNext()
200:            Loop
210:        End If
220:        objRecordSet.Close()
230:    End If

240:    objRecordSet = Nothing
250:    objFilterTable = Nothing
260:    objRecordSet = Nothing
270:    Exit Sub
' A failure partway through the loop sends control here, so the remaining rows are not reported.
L0:
280:    subGlobalErrorHandler(Err, Erl, "Main.SearchFolderItemsOverDue", "")
    End Sub

End Module
