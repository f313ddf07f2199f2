' Finds overdue items in two default folders of the Redemption RDO session and reports each one to
' the database. AutoReportOverdueItems builds one query per folder. SearchFolderItemsOverDue runs
' each query through a MAPITable and passes every store ID and entry ID pair to
' ReportItemToDB_RDO. objRdoSession must be open before the first call.
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommon.mRedemption

Module mLocalSetting
    ''' <summary>
    ''' The first folder is filtered on DueDate and the second on End, both compared with the
    ''' current time. Items whose named ReportedID property is already non-empty are excluded from
    ''' both queries.
    ''' </summary>
    Public Sub AutoReportOverdueItems()
10:     On Error GoTo PROC_ERR

20:     Dim strSQL As String
30:     Dim objFolder As Object = Nothing

40:     objFolder = objRdoSession.GetDefaultFolder(13)
50:     strSQL = "SELECT EntryID FROM FOLDER WHERE DueDate < '" & GetRedemptionFriendlyDate(Now, True) & "' AND " & _
                """http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}" & _
                "/ReportedID""" & " = ''"
60:     SearchFolderItemsOverDue(objFolder, strSQL)

70:     objFolder = objRdoSession.GetDefaultFolder(9)
80:     strSQL = "SELECT EntryID FROM FOLDER WHERE End < '" & GetRedemptionFriendlyDate(Now, True) & "' AND " & _
                """http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}" & _
                "/ReportedID""" & " = ''"
90:     SearchFolderItemsOverDue(objFolder, strSQL)

100:    objFolder = Nothing

110:    Exit Sub

PROC_ERR:
120:    subGlobalErrorHandler(Err, Erl(), "Main.AutoReportOverdueItems", "")
    End Sub

    ''' <summary>
    ''' Rows with an empty EntryID are skipped. The record set is closed only when ExecSQL returned
    ''' one.
    ''' </summary>
    Private Sub SearchFolderItemsOverDue(ByVal oufFolder As Object, ByVal strSQL As String)
10:     On Error GoTo PROC_ERR

20:     Dim strStoreID As String
30:     Dim strEntryID As String
40:     Dim Results As Object
50:     Dim objFields As Object

60:     Dim AdvTable As Object
70:     AdvTable = RedemptionLoaded.MAPITable()
80:     If AdvTable Is Nothing Then
            ' With no MAPITable available, the folder is skipped silently and nothing is reported.
            Exit Sub
        End If

90:     strStoreID = oufFolder.StoreID
100:    AdvTable.Item = oufFolder.Items
110:    Results = AdvTable.ExecSQL(strSQL)     ' SQL string is passed as ByRef; overwritten

120:    If Not Results Is Nothing Then
130:        If Results.RecordCount > 0 Then
140:            While Results.EOF = False

150:                strEntryID = fNZ(Results.Fields.Item("EntryID").Value, VariantType.Char, False)

160:                If strEntryID <> "" Then
170:                    ReportItemToDB_RDO(strStoreID, strEntryID, "")
180:                End If
190:                Results.MoveNext()
200:            End While
210:        End If

220:        Results.Close()
230:    End If

240:    objFields = Nothing
250:    AdvTable = Nothing
260:    Results = Nothing

270:    Exit Sub

PROC_ERR:
280:    subGlobalErrorHandler(Err, Erl(), "Main.SearchFolderItemsOverDue", "")
    End Sub
End Module
