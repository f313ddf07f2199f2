' Lets the user tick configured SharePoint lists, loads every item of the ticked lists into a
' local database, and then starts a separate statistics program on that database. Load fills the
' checked list from objTeamSettings.objConfiguredListsMail and pre-ticks the keys saved in
' objUISettings. FormClosing writes the current ticks back through GetCheckedSites. cmdOK_Click
' checks the session, then calls GetDataToDB for each ticked list, passing blnCreateDB as True
' only for the first list it finds. Module-level state (blnProcessing, intRecordCount,
' strFullAccessFilePathOLAP, objSelectedConfigureList) carries results between these steps.
Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mLanguages
Imports PeldeNor.TeamIssueTrackerHelper.mVariables

Public Class frmOLAPManager

    Public blnProceed As Boolean = False

    Private Sub frmOLAPManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const cMod As String = "frmOLAPManager_Load"
10:
        On Error GoTo ErrorHandler
20:
        TopMost = False
30:
        lblOLAP1.Text = LANG_SELECT_LIST_FOR_CUBE
40:
        lblCaseType.Text = LANG_SHAREPOINT_LIST
50:
        cmdOK.Text = LANG_OK
60:
        cmdCancel.Text = LANG_CANCEL
70:
80:
        Me.Text = LANG_STATISTICS
90:
        cmdOK.Text = LANG_OK
100:
        objUISettings = New cUISettings
110:
        ' Saved values must be read before the loop, because the loop tests
        ' OLAPManagerUI_SharePointLists.dicList to decide which items start ticked.
        objUISettings.ReadOLAPManagerUIValues()
120:
        Dim strKey As String = ""
130:
        Dim blnTicked As Boolean = False
140:
        Dim objConfiguredList As cConfiguredList = Nothing
150:
        With cmbSharePointLists
160:
            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
170:
                For Each objConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
180:
                    blnTicked = False
190:
                    ' cmdOK_Click looks the ticked item text up in DicList, so this key must match
                    ' that dictionary's key for the list to be processed.
                    strKey = GetKeyFromConfiguredListObject(objConfiguredList)
200:
                    If objUISettings.OLAPManagerUI_SharePointLists.dicList.ContainsKey(strKey) Then
210:
                        blnTicked = True
220:
                    End If
230:
                    .Items.Add(strKey, blnTicked)
240:
                Next
250:
            End If
260:
            ' With no configured lists, the box and OK are disabled, so nothing can be run from an
            ' empty selection.
            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
270:
            Else
280:
                cmbSharePointLists.Enabled = False
290:
                cmdOK.Enabled = False
300:
                lblProgressMain.Text = LANG_NO_CONFIGURED_LISTS_YET
310:
320:
            End If
330:
        End With
340:
        pb.Visible = False
350:
360:
        Exit Sub

ErrorHandler:
370:
        subGlobalErrorHandler(Err, Erl(), cMod, "")
    End Sub
    ''' <summary>
    ''' Maps each ticked item text to itself in dicList; when nothing is ticked, it returns an empty
    ''' cSingleList.
    ''' </summary>
    Private Function GetCheckedSites() As cSingleList
        Const cMod As String = "frmOLAPManager.GetCheckedSites"
10:
        On Error GoTo ErrorHandler
20:
        Dim objListSelected As New cSingleList
30:
        If cmbSharePointLists.CheckedItems.Count > 0 Then
40:
            For Each strListName As String In cmbSharePointLists.CheckedItems
                objListSelected.dicList.Add(strListName, strListName)
100:
            Next
110:
        End If
120:
        Return objListSelected
ErrorHandler:
140:
        subGlobalErrorHandler(Err, Erl(), cMod, "")
    End Function
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        blnProceed = False
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Const cMod As String = "cmdOK_Click"
10:
        On Error GoTo ErrorHandler
20:
        Dim intListCount As Integer = 0
30:
        intListCount = cmbSharePointLists.CheckedItems.Count
40:
        ' Stops before any session check or data work when nothing is ticked.
        If intListCount = 0 Then
            lblProgressMain.Text = "Choose at least one SharePoint list!"
            pb.Visible = False
            Exit Sub
        End If
50:
        ' The session is checked only while blnValidSession is False; once ReadSettingsData
        ' succeeds, the result is kept and later clicks skip the check.
        If blnValidSession = False Then
60:
            blnValidSession = objTeamSettings.ReadSettingsData()
70:
            If blnValidSession = False Then
                lblProgressMain.Text = "Trial Over! Please register to continue..."
                pb.Visible = False
                Exit Sub
            End If
80:
        End If
90:
        Dim strListName As String = ""
100:
        pb.Visible = True
110:
        lblProgressMain.Text = LANG_PLEASE_WAIT_RETRIEVING
130:
        ' The bar starts at a fixed 4 of 10; pb is passed through GetDataToDB to subFillDataToDB,
        ' which receives it for progress reporting.
        pb.Maximum = 10
140:
        pb.Value = 4
150:
        Dim strExcludedList As String = ""
160:
        On Error GoTo ErrorHandler
170:
        Me.Cursor = Cursors.WaitCursor
180:
        If intListCount = 1 Then
190:
            strListName = cmbSharePointLists.CheckedItems(0)
200:
            strExcludedList = strListName
210:
            ' Lookup errors are suppressed and cleared, so a ticked name that is not in DicList
            ' does not reach ErrorHandler.
            On Error Resume Next
220:
            objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList.Item(strExcludedList)
230:
            Err.Clear()
240:
            If Not objSelectedConfigureList Is Nothing Then
250:
                GetDataToDB(objSelectedConfigureList, True, False)
260:
            End If
270:
        Else
280:
290:
            Dim inti As Integer = 0
            Dim intListIndex As Integer = 0
300:
            For inti = 0 To intListCount - 1
310:
                strListName = cmbSharePointLists.CheckedItems(inti)
320:
                strExcludedList = strListName
330:
                On Error Resume Next
340:
                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList.Item(strExcludedList)
350:
                Err.Clear()
360:
                If Not objSelectedConfigureList Is Nothing Then
370:
                    ' intListIndex counts only lists that were found, so the first found list gets
                    ' blnCreateDB True. For example, if A, B and C are ticked and A is not found,
                    ' B gets True and C gets False.
                    intListIndex += 1
380:
                    If intListIndex = 1 Then
390:
                        GetDataToDB(objSelectedConfigureList, True, False)
400:
                    Else
410:
                        GetDataToDB(objSelectedConfigureList, False, False)
420:
                    End If
430:
                End If
440:
            Next
450:
        End If
460:
        Me.Cursor = Cursors.Default
470:
        ' intRecordCount is module state filled during loading; the statistics program starts only
        ' when at least one record was stored.
        If intRecordCount > 0 Then
480:
            ' Arguments are the Outlook version and the database path, joined by "||". Spaces
            ' become "*_*" so the path stays one token; for example, "C:\My Data\x.mdb" is sent as
            ' "C:\My*_*Data\x.mdb".
            Process.Start(fncClearEndSlash(Application.StartupPath) & "\PeldeNor.TeamIssueTrackerOLAPStatistics.exe", intOutlookVersion & "||" & Replace(strFullAccessFilePathOLAP, " ", "*_*"))
490:
        Else
500:
            subSendMessage(LANG_NO_TICKETS_IN_LIST)
510:
        End If
520:
        Me.Cursor = Cursors.Default
530:
        Me.Close()
540:
        Exit Sub
ErrorHandler:
550:
        subGlobalErrorHandler(Err, Erl(), cMod, "")
    End Sub

    Private Sub GetDataToDB(ByVal objConfigureList As cConfiguredList, Optional ByVal blnCreateDB As Boolean = True, Optional ByVal blnAllMode As Boolean = False)
        Const cMod As String = "fMain.GetDataToDB"
10:
        On Error GoTo ErrorHandler
20:
40:
50:
        ' blnProcessing blocks re-entry while a load is running; it is reset only on the normal
        ' exit path below.
        If blnProcessing Then Exit Sub
60:
        blnProcessing = True
70:
        ' Requests every field of the configured list with a query for all items; a Nothing result
        ' skips the database fill entirely.
        Dim arllFinalXMLFields As List(Of String) = GetAllFieldsXML(objConfigureList)
80:
        Dim dicSearchData As New Dictionary(Of String, cSearchData)
90:
        Dim strCAML As String = GetAllItemQueryCAML()
100:
        dicSearchData = fncReturnSharePointListItems(arllFinalXMLFields, strCAML, False, True)
        If Not dicSearchData Is Nothing Then
110:
            subFillDataToDB(dicSearchData, blnCreateDB, pb, lblProgressMain)
120:
            ' The fetched items are cleared once copied into the database.
            dicSearchData.Clear()
        End If
130:
        blnProcessing = False
140:
        Exit Sub
ErrorHandler:
150:
        subGlobalErrorHandler(Err, Err.Number, Erl(), cMod)
    End Sub

    Private Sub frmOLAPManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
10:
        On Error Resume Next
20:
        ' Runs on both OK and Cancel, so the ticks are always saved; errors are ignored so that
        ' saving cannot stop the form from closing.
        objUISettings.OLAPManagerUI_SharePointLists = GetCheckedSites()
30:
        objUISettings.SaveOLAPManagerUIValues()
40:
        Err.Clear()
    End Sub
End Class
