' Reports to the database each item in two default folders of objRdoSession whose due or end time
' is before now and whose ReportedID named property is empty. AutoReportOverdueItems builds one
' SQL filter per folder and passes it to SearchFolderItemsOverDue, which runs it through a
' Redemption MAPI table and hands each non-empty EntryID, with the folder's store ID, to
' ReportItemToDB_RDO. objRdoSession and RedemptionLoaded must be ready before the first call.
Imports PeldeNor.PersonalTimeSheetCommonSP

Module mLocalSetting

    ''' <summary>
    ''' Both queries compare against the current time from GetRedemptionFriendlyDate and select only
    ''' items whose ReportedID is empty.
    ''' </summary>
    Public Sub AutoReportOverdueItems()
10:     On Error GoTo PROC_ERR

20:     Dim oufFolder As Object
30:     Dim strSQL As String

40:     oufFolder = objRdoSession.GetDefaultFolder(13)
50:     strSQL = "SELECT EntryID FROM FOLDER WHERE DueDate < '" & GetRedemptionFriendlyDate(Now, True) _
        & "' AND " _
        & """http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}" _
        & "/ReportedID""" _
        & " = ''"
60:     SearchFolderItemsOverDue(oufFolder, strSQL)

70:     oufFolder = objRdoSession.GetDefaultFolder(9)
80:     strSQL = "SELECT EntryID FROM FOLDER WHERE End < '" & GetRedemptionFriendlyDate(Now, True) _
        & "' AND " _
        & """http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}" _
        & "/ReportedID""" _
        & " = ''"
90:     SearchFolderItemsOverDue(oufFolder, strSQL)

PROC_EXIT:
100:    oufFolder = Nothing
110:    Exit Sub

' An error raised here ends the procedure, so the second folder is not searched if the first setup
' fails.
PROC_ERR:
120:    Call subGlobalErrorHandler(Err, Erl, "Main.AutoReportOverdueItems", "")

    End Sub
    ''' <summary>
    ''' With no MAPI table the procedure returns quietly, and EntryIDs that come back empty are
    ''' skipped.
    ''' </summary>
    Private Sub SearchFolderItemsOverDue(oufFolder As Object, ByVal strSQL As String)
        '---------------------------------------------------------------------------------------
        ' Procedure : SearchFolderItemsOverDue
        ' Purpose   : filter items due date over current date
        '---------------------------------------------------------------------------------------
        '
10:     On Error GoTo PROC_ERR

20:     Dim oTbl As Object
30:     Dim oRes As Object
40:     Dim strEntryID As String
50:     Dim strStore As String

70:     oTbl = RedemptionLoaded.MAPITable()
80:     If oTbl Is Nothing Then Exit Sub

90:     strStore = oufFolder.StoreID
100:    oTbl.Item = oufFolder.Items
110:    oRes = oTbl.ExecSQL(strSQL)
120:    If Not oRes Is Nothing Then
130:        If oRes.RecordCount > 0 Then
140:            Do While oRes.EOF = False
150:                strEntryID = fNZ(oRes.Fields.Item("EntryID").Value, VariantType.Char, False)
160:                If strEntryID <> "" Then
170:                    Call ReportItemToDB_RDO(strStore, strEntryID, "")

180:                End If
190:                oRes.MoveNext()
200:            Loop

210:        End If
220:        oRes.Close()
230:    End If
PROC_EXIT:


250:    oTbl = Nothing
260:    oRes = Nothing

270:    Exit Sub

' One failing item ends the walk for this folder, but the caller still goes on to its next folder.
PROC_ERR:
280:    Call subGlobalErrorHandler(Err, Erl, "Main.SearchFolderItemsOverDue", "")

    End Sub

End Module
