' Lets the user pick configured lists, pre-checking those remembered in the UI settings, and loads
' each checked list's SharePoint items into a database before launching a separate statistics
' program. Load fills the checklist from the team's configured lists, OK validates the selection
' and the session, then calls GetDataToDB for each list found. The first list builds the database
' and later lists add to it. Closing the form, by OK, Cancel or otherwise, saves the checked names
' back to the UI settings through GetCheckedSites, so the next Load can restore them.
Imports PeldeNor.IssueTrackerHelper

Public Class frmOLAPManager
    ''' <summary>
    ''' Cancel sets this to False; OK does not set it.
    ''' </summary>
    Public blnProceed As Boolean = False 'Whether to generate statistics
    '****************************************************************
    'Form load event
    '****************************************************************
    Private Sub frmOLAPManager_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo err_Handler
20:     Me.TopMost = False
30:     lblOLAP1.Text = mLanguages.LANG_SELECT_LIST_FOR_CUBE
40:     lblCaseType.Text = mLanguages.LANG_SHAREPOINT_LIST
50:     cmdOK.Text = mLanguages.LANG_OK
60:     cmdCancel.Text = mLanguages.LANG_CANCEL
80:     Me.Text = mLanguages.LANG_STATISTICS
90:     cmdOK.Text = mLanguages.LANG_OK
100:    mVariables.objUISettings = New cUISettings
110:    mVariables.objUISettings.ReadOLAPManagerUIValues()

120:    Dim strCaseType As String = ""
130:    Dim blnChecked As Boolean = False
140:    Dim objConfiguredList As cConfiguredList = Nothing
150:    With cmbSharePointLists
160:        If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
170:            For Each objConfiguredList In mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values
180:                blnChecked = False
190:                strCaseType = GetKeyFromConfiguredListObject(objConfiguredList)
200:                If mVariables.objUISettings.OLAPManagerUI_SharePointLists.dicList.ContainsKey(strCaseType) Then
210:                    blnChecked = True
220:                End If
230:                .Items.Add(strCaseType, blnChecked)
240:            Next
250:        End If

260:        If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then


270:        Else
280:            cmbSharePointLists.Enabled = False
290:            cmdOK.Enabled = False
300:            lblProgressMain.Text = mLanguages.LANG_NO_CONFIGURED_LISTS_YET
320:        End If
330:    End With

340:    pb.Visible = False
360:    Exit Sub
' Because the lines carry numbers, Erl gives the global handler the exact failing step of the
' load.
err_Handler:
370:    subGlobalErrorHandler(Err, Erl(), "frmOLAPManager_Load", "")
    End Sub
    '****************************************************************
    'Get the relevant sites which the customer wants to process 
    '****************************************************************
    Private Function GetCheckedSites() As cSingleList
10:     On Error GoTo err_Handler
20:     Dim objCheckedSites As New cSingleList()
30:     If Me.cmbSharePointLists.CheckedItems.Count > 0 Then
40:         For Each strCheckedSiteName As String In Me.cmbSharePointLists.CheckedItems
                ' Key and value are both the checked text, which Load built with
                ' GetKeyFromConfiguredListObject, so the next Load's ContainsKey test matches it.
                ' A repeated name would raise here and jump to the handler.
                objCheckedSites.dicList.Add(strCheckedSiteName, strCheckedSiteName)
100:        Next
110:    End If

120:    Return objCheckedSites
        ' Keeps the normal path from falling through into the error handler.
        Exit Function
' No value is assigned on this path, so after an error the function returns Nothing.
err_Handler:
140:    subGlobalErrorHandler(Err, Erl(), "frmOLAPManager.GetCheckedSites", "")
    End Function
    '****************************************************************
    'Close this form - user selects cancel
    '****************************************************************
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        ' Closing still raises FormClosing, so the current checks are saved even when the user
        ' cancels.
        blnProceed = False
        Me.Close()
    End Sub
    '****************************************************************
    'User selects OK to generate OLAP statistics
    '****************************************************************
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
10:     On Error GoTo err_Handler
20:     Dim intCntr As Integer = 0

        'Check to see if atleast 1 sharepoint list is checked
30:     intCntr = Me.cmbSharePointLists.CheckedItems.Count
40:     If intCntr = 0 Then
            ' Stops before the session check or any SharePoint access, and hides the progress bar.
            lblProgressMain.Text = "Choose at least one SharePoint list!"
            pb.Visible = False
            Exit Sub
        End If

50:     mVariables.blnValidSession = mVariables.ValidSession.IsValidSession()
90:     If mVariables.blnValidSession = False Then
            ' The session is checked again on every OK click, and a failed check stops before any
            ' data is fetched.
            lblProgressMain.Text = "Trial Over! Please register to continue..."
            pb.Visible = False
            Exit Sub
        End If

100:    Dim strText As String = ""
110:    pb.Visible = True
120:    lblProgressMain.Text = mLanguages.LANG_PLEASE_WAIT_RETRIEVING
130:    pb.Maximum = 10
140:    pb.Value = 4

150:    Dim strSiteCollectionName As String = ""
160:    On Error GoTo err_Handler
170:    Me.Cursor = Cursors.WaitCursor

180:    If intCntr = 1 Then
190:        strText = Me.cmbSharePointLists.CheckedItems(0)
200:        strSiteCollectionName = strText
210:        On Error Resume Next
220:        mVariables.objSelectedConfigureList = mVariables.objTeamSettings.objConfiguredListsMail.DicList(strSiteCollectionName)
230:        Err.Clear()
240:        If mVariables.objSelectedConfigureList Is Nothing = False Then
250:            GetDataToDB(mVariables.objSelectedConfigureList)
260:        End If
270:    Else
280:        Dim intCntr2 As Integer
290:        Dim intCntr3 As Integer = 0
300:        For intCntr2 = 0 To intCntr - 1
310:            strText = Me.cmbSharePointLists.CheckedItems(intCntr2)
320:            strSiteCollectionName = strText

330:            On Error Resume Next
340:            mVariables.objSelectedConfigureList = mVariables.objTeamSettings.objConfiguredListsMail.DicList(strSiteCollectionName)
350:            Err.Clear()

360:            If mVariables.objSelectedConfigureList Is Nothing = False Then
370:                intCntr3 = intCntr3 + 1
380:                If intCntr3 = 1 Then
390:                    GetDataToDB(mVariables.objSelectedConfigureList)
400:                Else
410:                    GetDataToDB(mVariables.objSelectedConfigureList, False)
420:                End If
430:            End If
440:        Next

450:    End If

460:    Me.Cursor = Cursors.Default

470:    If intRecordCount > 0 Then
480:        System.Diagnostics.Process.Start(System.IO.Path.Combine(Application.StartupPath, "PeldeNor.IssueTrackerOLAPStatistics.exe"), CStr(mVariables.intOutlookVersion) & "||" & Replace(strFullAccessFilePathOLAP, " ", "*_*"))
490:    Else
500:        subSendMessage(mLanguages.LANG_NO_TICKETS_IN_LIST)
510:    End If
520:    Me.Cursor = Cursors.Default

        'Save last values when closing
530:    Me.Close()
540:    Exit Sub
' Errors raised after the cursor was set to waiting come here, where the cursor is not reset.
err_Handler:
550:    subGlobalErrorHandler(Err, Erl(), "cmdOK_Click", "")
    End Sub

    ''' <summary>
    ''' blnCreateDB is True only for the first list actually found in the configured lists, and
    ''' later lists pass False so their rows go into the same database. For example, if A, B and C
    ''' are checked but B has no configured entry, A is loaded with True and C with False, because
    ''' only found lists are counted.
    ''' </summary>
    Private Sub GetDataToDB(objConfigureList As cConfiguredList, Optional blnCreateDB As Boolean = True, Optional blnAllMode As Boolean = False)
10:     On Error GoTo err_Handler
        'This is the main sub to get the items from sharepoint list and drive into the DB code
        '1) item count 2) Columns needed from sharepoint 3) Go row by row
        'This single function is used by both single site collection and all site collections
40:     If blnProcessing = True Then Exit Sub
50:     blnProcessing = True

60:     Dim objSharePointConnection As cSharePointConnection = Nothing
70:     objSharePointConnection = GetSharePointConnection(objConfigureList.ListSiteURL, objConfigureList.ListName, objConfigureList.ListGUID, False)

80:     If objSharePointConnection Is Nothing Then
            ' The busy flag must be cleared on every early exit, or any later call would return at
            ' once and do nothing.
            blnProcessing = False
            Exit Sub
        End If

        Dim strXML As List(Of String)
        ' Holds the fetched items keyed by string. A Nothing result from the fetch skips the
        ' database fill entirely, and the dictionary is cleared after filling.
        Dim dicList As Dictionary(Of String, cSearchData)
        'Populate the XML pieces which are needed for data, filter and count queries
90:     strXML = GetAllFieldsXML(objConfigureList)

100:    dicList = New Dictionary(Of String, cSearchData)

        'Need to connect to sharepoint to get items with provided xml and get teh data in a dictionary form
110:    dicList = fncReturnSharePointListItems(objSharePointConnection, strXML)

        'If data is returned properly
120:    If dicList Is Nothing = False Then
130:        subFillDataToDB(dicList, blnCreateDB, pb, lblProgressMain)
140:        dicList.Clear()
150:    End If

160:    blnProcessing = False
170:    Exit Sub
' Errors from the connection, fetch or fill steps all end here.
err_Handler:
180:    subGlobalErrorHandler(Err, Err.Number, Erl, "fMain.GetDataToDB")
        ' Clearing the flag after reporting keeps one failed list from blocking the loading of the
        ' next checked list.
        blnProcessing = False
    End Sub

    ''' <summary>
    ''' Resume Next lets the form close even if reading the checked items or saving the settings
    ''' fails.
    ''' </summary>
    Private Sub frmOLAPManager_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
10:     On Error Resume Next
20:     mVariables.objUISettings.OLAPManagerUI_SharePointLists = GetCheckedSites()
30:     mVariables.objUISettings.SaveOLAPManagerUIValues()
40:     Err.Clear()
    End Sub
End Class
