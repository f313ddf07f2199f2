' Builds and manages the rows of the search result list view, then drives the toolbar and menu
' buttons and the edit, delete and open-in-browser actions from the current selection.
' subAddValuesToList turns one cSearchData into a row: it picks an image from the ready and
' attachment flags, optionally groups the row, adds an ID subitem and one subitem per chosen
' column formatted by custom field type, then colours it. The other members share the same row
' layout. Tag holds the numeric ID, and SubItems(1) holds the "prefix-ID" text, which is parsed
' back to a prefix code and resolved to a configured list. The action methods store that list in
' mVariables.objSelectedConfigureList before calling out. The form counters intReady, intNotReady
' and intTotalTicketsFound go up as rows are added and down as rows are deleted.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Imports PeldeNor.TeamKBSPHelper

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one row for objData to lvResult and bumps intReady or intNotReady before the row is
    ''' created; intKey is not read here.
    ''' </summary>
    Public Sub subAddValuesToList(ByVal objData As PeldeNor.TeamKBSPHelper.cSearchData, ByVal intKey As Long)
        On Error GoTo ErrorHandle

        Dim objItem As ListViewItem
        Dim objSubItem As ListViewItem.ListViewSubItem
        Dim dtDate As DateTime = Nothing
        Dim objCField As PeldeNor.TeamIssueTrackerHelper.cCustomField = Nothing

        Dim blnValue As Boolean
        Dim strImageKey As String

        If objData.dicList.Count = 0 Then Exit Sub
        ' Uses And, so the method returns only when both ID and Subject are missing; an item that
        ' has just one of them is still added.
        If Not objData.dicList.ContainsKey("ID") And Not objData.dicList.ContainsKey("Subject") Then Exit Sub

        Dim blnHasAttachments As Boolean = objData.HasAttachments
        Dim blnNotReadyForUse As Boolean = objData.blnNotReadyForUse

        ' Chooses one of four image keys. For example, a not-ready item with attachments gets
        ' "notready_attach" and a ready item without attachments gets "ready".
        If blnNotReadyForUse = True Then
            intNotReady += 1
            If blnHasAttachments = False Then
                strImageKey = "notready"
            Else
                strImageKey = "notready_attach"
            End If
        Else
            intReady += 1
            If blnHasAttachments = False Then
                strImageKey = "ready"
            Else
                strImageKey = "ready_attach"
            End If
        End If

        ' Builds the item key from the selected list's prefix and the ID, so prefix "KB" with ID
        ' 12 gives "KB-12"; Items.Add uses it as the item name, and the Subject becomes the first
        ' column's text.
        Dim strKey As String = objSelectedConfigureList.PrefixCode & "-" & objData.GetValue("ID")

        Dim strValue As String = ""
        strValue = objData.GetValue("Subject")

        objItem = lvResult.Items.Add(strKey, strValue, strImageKey)

        strValue = ""
        ' Grouping only happens when the group-by combo does not show the localized "none" text.
        ' The cases compare the combo's displayed text with the localized strings, so they must
        ' match the strings used to fill the combo.
        If Not cmbGroupBy.Text = mLanguages.LANG_NONE Then
            Select Case cmbGroupBy.Text
                Case mLanguages.LANG_SHAREPOINT_SITE & " - " & mLanguages.LANG_SHAREPOINT_LIST
                    strValue = mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & " - " & objSelectedConfigureList.ListName
                Case mLanguages.LANG_PROBLEM_CATEGORY
                    strValue = objData.GetValue("ProblemCategory")
                Case mLanguages.LANG_PROBLEM_TYPE
                    strValue = objData.GetValue("ProblemType")
                Case mLanguages.LANG_AUTHOR
                    strValue = mSharePoint.GetUsersFromSharePointFieldValue(objData.GetValue("Author"))
                Case Else
                    strValue = ""
            End Select
            ' An empty value goes into an "[Empty]" group, so the check below passes and every row
            ' gets a group whenever grouping is on.
            If strValue = "" Then
                strValue = "[Empty]"
            End If
            If strValue <> "" Then
                Call Me.AddToGroup(objItem, strValue)
            End If
        End If

        objSubItem = Nothing
        strValue = ""

        With objItem
            ' The raw ID goes in Tag; EditTicket, DeleteTicktItem and OpenTicketInWebBrowser read
            ' it back with IsNumeric and CInt and treat a non-numeric Tag as ID 0.
            .Tag = objData.GetValue("ID")
            strValue = objSelectedConfigureList.PrefixCode & "-" & objData.GetValue("ID")
            ' This first added subitem becomes SubItems(1), because index 0 is the item text. The
            ' selection and action handlers parse its "prefix-ID" text to find the configured
            ' list.
            objSubItem = .SubItems.Add(strValue)
            ' In VB, CInt(True) is -1, so negating it stores 1 for a not-ready item and 0 for a
            ' ready one.
            objSubItem.Tag = -(CInt(blnNotReadyForUse))
            objSubItem.Name = "ID"


            Dim strKeyColumn As String
            ' Adds one subitem per chosen column in the order of DicList's values. Each subitem is
            ' named after its column key so later code can find it by name, as DeleteTicktItem
            ' does with "NotReadyForUse".
            For Each strKeyColumn In CurrentChosenColumns.DicList.Values
                If strKeyColumn = "SharePointList" Then
                    ' The list column shows the site URL without its trailing slash, then
                    ' "/Lists/", then the list name; a site ending in "/" with list "Articles"
                    ' yields site + "/Lists/Articles".
                    strValue = mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName

                    objSubItem = .SubItems.Add(strValue)
                Else

                    ' Only columns that match a team custom field are formatted by type; any other
                    ' column shows the stored text unchanged.
                    If mVariables.objTeamSettings.objCustomFields.dicList.ContainsKey(strKeyColumn) Then
                        objCField = mVariables.objTeamSettings.objCustomFields.dicList.Item(strKeyColumn)

                        If objCField.Type = "Date/Time" Then

                            ' Parses the stored text as a date for the current culture. An invalid
                            ' date leaves the cell empty; a valid DateTime is turned into text
                            ' when it is added as a subitem.
                            dtDate = mFileHandling.GetCuluturedDate(objData.GetValue(strKeyColumn))
                            If mFileHandling.IsValidDate(dtDate) Then
                                objSubItem = .SubItems.Add(dtDate)
                                strValue = dtDate
                            Else
                                objSubItem = .SubItems.Add("")
                                strValue = ""
                            End If

                        ElseIf objCField.Type = "Numeric" Or objCField.Type = "Currency" Then
                            ' A blank value, or one that is only a double quote, counts as missing
                            ' and shows "0.00". Any other value is normalized by
                            ' GetValidDoubleValue.
                            If Trim(objData.GetValue(strKeyColumn)) <> "" And Trim(objData.GetValue(strKeyColumn)) <> """" Then

                                strValue = mCommonCodes.GetValidDoubleValue(objData.GetValue(strKeyColumn))
                                objSubItem = .SubItems.Add(strValue)
                            Else
                                objSubItem = .SubItems.Add("0.00")
                                strValue = "0"
                            End If
                        ElseIf objCField.Type = "Yes/No" Then
                            ' CBool accepts text such as "True", "False" or a number. Other text
                            ' raises an error and jumps to ErrorHandle, which leaves the row
                            ' already added but without its remaining columns and colour.
                            blnValue = CBool(objData.GetValue(strKeyColumn))
                            objSubItem = .SubItems.Add(blnValue)
                            strValue = blnValue
                        Else
                            strValue = objData.GetValue(strKeyColumn)
                            objSubItem = .SubItems.Add(strValue)
                        End If
                    Else
                        strValue = objData.GetValue(strKeyColumn)
                        objSubItem = .SubItems.Add(strValue)
                    End If
                End If
                ' Runs for every column, including the list URL column, so each added subitem is
                ' named after its column key.
                objSubItem.Name = strKeyColumn
            Next
        End With

        ' The back colour follows the same ready flag that chose the image, so both cues agree.
        If blnNotReadyForUse = True Then
            Call SetBackColor(objItem, NotReadyForUseColor)
        Else
            Call SetBackColor(objItem, ReadyForUseColor)
        End If

        objItem = Nothing

        Exit Sub
ErrorHandle:
        Call modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Search.AddToView", "")
    End Sub

    ''' <summary>
    ''' Counts rows whose Selected flag is True by walking every item; an empty list returns 0.
    ''' </summary>
    Private Function TotalSelectedItems() As Long
        On Error GoTo ErrorHandle

        Dim objItem As ListViewItem
        Dim lngTotal As Long

        If lvResult.Items.Count > 0 Then
            For Each objItem In lvResult.Items
                If objItem.Selected = True Then
                    lngTotal += 1
                End If
            Next
        End If

        Return lngTotal

ErrorHandle:
        Call modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Search.TotalSelectedItems", "")
    End Function

    ''' <summary>
    ''' Despite its name, this sets Selected rather than Checked on every row. Each change can raise
    ''' SelectedIndexChanged, which rebuilds the toolbar.
    ''' </summary>
    Private Sub CheckAllItems(ByVal blnCheck As Boolean)
        On Error GoTo ErrorHandle

        Dim objItem As ListViewItem

        If lvResult.Items.Count > 0 Then
            For Each objItem In lvResult.Items
                objItem.Selected = blnCheck
            Next
        End If
        Exit Sub
ErrorHandle:
        Call modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Search.CheckAllItems", "")
    End Sub

    ''' <summary>
    ''' Turns every item action off and restores the default captions. Resume Next lets the
    ''' remaining assignments run if one of them fails. It is called when nothing is selected,
    ''' before MultipleItemsButtons, and after a single delete.
    ''' </summary>
    Private Sub ResetToolbar()
        On Error Resume Next

        cmdEdit.Text = mLanguages.LANG_EDIT
        cmdEditM.Text = mLanguages.LANG_EDIT
        cmdReadyM.Text = mLanguages.LANG_READY
        cmdNotReadyM.Text = mLanguages.LANG_NOT_READY

        cmdEdit.Enabled = False
        cmdEditM.Enabled = False
        cmdReadyM.Enabled = False
        cmdReady.Enabled = False
        cmdNotReadyM.Enabled = False
        cmdNotReady.Enabled = False
        cmdOpenInBrowser.Enabled = False
        cmdOpenInBrowserM.Enabled = False
        cmdForward.Enabled = False
        cmdForwardM.Enabled = False
        cmdDelete.Enabled = False
        cmdDeleteM.Enabled = False
        cmdExport.Enabled = False
        cmdExportM.Enabled = False
        cmdPrint.Enabled = False
        cmdPrintM.Enabled = False

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Enables only the actions that work on several rows after ResetToolbar. Edit, forward and
    ''' open-in-browser stay disabled. Both Ready and Not Ready are shown because a multi-selection
    ''' can mix both states.
    ''' </summary>
    Private Sub MultipleItemsButtons()
        On Error Resume Next

        sepResolved.Visible = True

        cmdReadyM.Enabled = True
        cmdReadyM.Visible = True
        cmdReady.Enabled = True
        cmdReady.Visible = True

        sepReOpen.Visible = True
        cmdDelete.Enabled = True
        cmdPrint.Enabled = True
        cmdExport.Enabled = True
        cmdNotReadyM.Enabled = True
        cmdNotReadyM.Visible = True
        cmdNotReady.Enabled = True
        cmdNotReady.Visible = True
        cmdDeleteM.Enabled = True
        cmdReadyM.Text = mLanguages.LANG_READY
        cmdNotReadyM.Text = mLanguages.LANG_NOT_READY
        cmdPrintM.Enabled = True
        cmdExportM.Enabled = True
        Err.Clear()
    End Sub


    Private Sub lvResult_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvResult.ColumnClick
        ' Sorting is handed to the shared list view helper, which uses m_SortingColumn to track
        ' the column last clicked.
        mListViewFunctions.lvwBooks_ColumnClick(Me.lvResult, m_SortingColumn, e.Column)
    End Sub


    Private Sub lvResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.DoubleClick
        On Error Resume Next
        ' A double-click goes through the edit button handler; EditTicket does nothing unless
        ' exactly one row is selected.
        Call cmdEdit_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the toolbar for three cases: several rows selected, exactly one row selected, or
    ''' none.
    ''' </summary>
    Private Sub lvResult_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.SelectedIndexChanged
        On Error GoTo ErrorHandle

        Dim selectedItem As ListViewItem, strKB_ID As String
        Dim strPrefixCodeID As String, strTMailURL As String
        Dim blnNotReady As Boolean = False

        If lvResult.SelectedItems.Count > 1 Then

            Call Me.ResetToolbar()
            Call Me.MultipleItemsButtons()

        ElseIf lvResult.SelectedItems.Count = 1 Then
            selectedItem = lvResult.SelectedItems.Item(0)
            If Not selectedItem Is Nothing Then

                strKB_ID = selectedItem.Tag
                ' Gets the prefix from the "prefix-ID" text of SubItems(1), which
                ' subAddValuesToList wrote.
                strPrefixCodeID = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)


                Dim objSelectedList As cConfiguredList = Nothing

                ' Buttons are enabled only when the prefix resolves to a configured list and that
                ' list gives a non-empty key name. If not, the buttons keep whatever state they
                ' had before.
                If Not strPrefixCodeID = "" Then
                    objSelectedList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCodeID)
                    If Not objSelectedList Is Nothing Then

                        strTMailURL = mVariables.GetKeyName(objSelectedList.ListSiteURL, objSelectedList.ListName)

                        If Not strTMailURL = "" Then


                            cmdOpenInBrowser.Enabled = True


                            cmdForward.Enabled = True

                            cmdDelete.Enabled = True
                            cmdEdit.Enabled = True
                            cmdExport.Enabled = True
                            cmdPrint.Enabled = True

                            ' The caption template's [KB_ID] placeholder is replaced with the
                            ' row's ID from Tag.
                            cmdOpenInBrowser.Text = Replace(mLanguages.LANG_OPEN_TICKET_IN_WEBBROWSER, "[KB_ID]", strKB_ID)


                            cmdEdit.Text = mLanguages.LANG_COMMENT_EDIT & strKB_ID

                            cmdNotReadyM.Enabled = True
                            cmdOpenInBrowserM.Enabled = True
                            cmdReadyM.Enabled = True
                            cmdReady.Enabled = True
                            cmdNotReadyM.Enabled = True
                            cmdNotReady.Enabled = True
                            cmdForwardM.Enabled = True

                            cmdDeleteM.Enabled = True
                            cmdEditM.Enabled = True
                            cmdExportM.Enabled = True
                            cmdPrintM.Enabled = True

                            cmdOpenInBrowserM.Text = Replace(mLanguages.LANG_OPEN_TICKET_IN_WEBBROWSER, "[KB_ID]", strKB_ID)
                            cmdEditM.Text = mLanguages.LANG_COMMENT_EDIT & strKB_ID

                            ' Keeps the list's key name on the toolbar's Tag for use by other
                            ' handlers.
                            tb.Tag = strTMailURL

                            ' A not-ready item shows only the Ready action and a ready item shows
                            ' only the Not Ready action, each captioned with the ID.
                            blnNotReady = IsSelectedKBNotReady(selectedItem)
                            If blnNotReady Then

                                sepResolved.Visible = True

                                sepReOpen.Visible = False
                                cmdReadyM.Visible = True
                                cmdReady.Visible = True

                                cmdReadyM.Text = mLanguages.LANG_READY & " " & strKB_ID
                                cmdReady.Text = mLanguages.LANG_READY & " " & strKB_ID

                                cmdNotReadyM.Visible = False
                                cmdNotReady.Visible = False
                            Else

                                sepResolved.Visible = False

                                sepReOpen.Visible = True
                                cmdReadyM.Visible = False
                                cmdReady.Visible = False

                                cmdNotReadyM.Visible = True
                                cmdNotReady.Visible = True

                                cmdNotReadyM.Text = mLanguages.LANG_NOT_READY & " " & strKB_ID
                                cmdNotReady.Text = mLanguages.LANG_NOT_READY & " " & strKB_ID

                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' With no selection, all item actions are disabled.
            Call Me.ResetToolbar()
        End If

        Exit Sub
ErrorHandle:
        Call modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Search.lvResult_SelectedIndexChanged", "")

    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        Call EditTicket()
    End Sub

    ''' <summary>
    ''' Needs exactly one selected row, a positive numeric ID and a prefix that resolves to a
    ''' configured list. The resolved list is stored in the shared objSelectedConfigureList before
    ''' subEditTicket, which receives only the ID.
    ''' </summary>
    Private Sub EditTicket()
        On Error GoTo ErrorHandle

        If lvResult.SelectedItems.Count = 1 Then
            Dim selectedItem As ListViewItem
            Dim intKBID As Integer, strPrefixCodeID As String

            selectedItem = lvResult.SelectedItems.Item(0)
            If Not selectedItem Is Nothing Then
                intKBID = 0
                If IsNumeric(selectedItem.Tag) Then
                    intKBID = CInt(selectedItem.Tag)
                End If

                strPrefixCodeID = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
                If Not strPrefixCodeID = "" And intKBID > 0 Then
                    mVariables.objSelectedConfigureList = mVariables.objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCodeID)
                    If Not mVariables.objSelectedConfigureList Is Nothing Then

                        ' The Outlook Redemption API is initialized before the edit call on every
                        ' edit.
                        mOutlookCode.InitializeOutlookRedemptionAPI()

                        Call mMain.subEditTicket(intKBID)

                    End If
                End If
            End If
        End If

        Exit Sub
ErrorHandle:
        Call modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Search.cmdEdit_Click", "")
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Call DeleteTicket()
    End Sub
    ''' <summary>
    ''' For several rows, one confirmation shows the count, and then each row is deleted in multiple
    ''' mode so no per-row prompt appears. A single row gets its own prompt inside DeleteTicktItem.
    ''' </summary>
    Private Sub DeleteTicket()
        On Error GoTo ErrorHandle

        If lvResult.SelectedItems.Count > 1 Then

            If MsgBox(Replace(mLanguages.LANG_CONFIRMATION_TICKETS_DELETE, "[COUNT]", lvResult.SelectedItems.Count), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team Knowledgebase Add-in") = MsgBoxResult.Yes Then

                Dim selectItems As System.Windows.Forms.ListView.SelectedListViewItemCollection
                Dim objItem As ListViewItem

                selectItems = lvResult.SelectedItems

                For Each objItem In selectItems
                    If DeleteTicktItem(objItem, True) Then

                    End If
                Next

            End If
        ElseIf lvResult.SelectedItems.Count = 1 Then

            Dim selectedItem As ListViewItem

            selectedItem = lvResult.SelectedItems.Item(0)

            Call DeleteTicktItem(selectedItem)
        End If
        Exit Sub
ErrorHandle:
        Call modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Search.cmdDelete_Click", "")

    End Sub

    ''' <summary>
    ''' Returns True only when the SharePoint delete reports success; an invalid ID, an unknown
    ''' prefix, a "No" answer or an error leaves it False.
    ''' </summary>
    Private Function DeleteTicktItem(ByVal selectedItem As ListViewItem, Optional ByVal blnMultipleMode As Boolean = False) As Boolean

        On Error GoTo ErrorHandle

        Dim intKBID As Integer, strPrefixCodeID As String

        DeleteTicktItem = False

        If Not selectedItem Is Nothing Then
            intKBID = 0
            If IsNumeric(selectedItem.Tag) Then
                intKBID = CInt(selectedItem.Tag)
            End If

            strPrefixCodeID = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
            If Not strPrefixCodeID = "" And intKBID > 0 Then
                ' The shared selected list is set for each row just before the delete call, which
                ' receives only the ID, so rows from different lists each target their own list.
                mVariables.objSelectedConfigureList = mVariables.objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCodeID)
                If Not mVariables.objSelectedConfigureList Is Nothing Then

                    Dim strConfirmMsg As String
                    Dim intAnswer As MsgBoxResult

                    If Not blnMultipleMode Then
                        ' Fills the [SITE_URL] placeholder with the site, "/Lists/" and the list
                        ' name, then fills [KB_ID] with the numeric ID.
                        strConfirmMsg = Replace(mLanguages.LANG_DELETE_TICKETS_CONFIRMATION, "[SITE_URL]", mVariables.objSelectedConfigureList.ListSiteURL & "/Lists/" & mVariables.objSelectedConfigureList.ListName)
                        intAnswer = MsgBox(Replace(strConfirmMsg, "[KB_ID]", intKBID), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team Knowledgebase Add-in")
                    Else
                        intAnswer = MsgBoxResult.Yes
                    End If

                    If intAnswer = MsgBoxResult.Yes Then

                        DeleteTicktItem = mSharePoint.DeleteItemFromSharePoint(intKBID)
                        If DeleteTicktItem Then

                            ' Each counter is decremented only while it is above zero, so none of
                            ' them goes negative.
                            If intTotalTicketsFound > 0 Then intTotalTicketsFound -= 1

                            ' The ready counters are adjusted only when the row has a
                            ' "NotReadyForUse" subitem, which exists only if that column was
                            ' chosen. The text "True" means not ready; any other text means ready.
                            If selectedItem.SubItems.ContainsKey("NotReadyForUse") Then
                                If selectedItem.SubItems("NotReadyForUse").Text = "True" Then
                                    If intNotReady > 0 Then intNotReady -= 1
                                Else
                                    If intReady > 0 Then intReady -= 1
                                End If
                            End If


                            ' The search result display is updated before the row itself is
                            ' removed from the list view.
                            Call UpdateSearchResults()
                            selectedItem.Remove()

                            ' In multiple mode the toolbar is not reset after each row.
                            If Not blnMultipleMode Then
                                Call ResetToolbar()
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Exit Function
ErrorHandle:
        Call modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Search.DeleteTicktItem", "")

    End Function

    Private Sub cmdOpenInBrowser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpenInBrowser.Click
        Call OpenTicketInWebBrowser()
    End Sub
    ''' <summary>
    ''' Uses the same checks as EditTicket: one selected row, a positive ID and a resolvable prefix.
    ''' It then builds the item's URL from the ID, site and list name and opens it with
    ''' Process.Start, which passes it to the system's default handler.
    ''' </summary>
    Private Sub OpenTicketInWebBrowser()
        On Error GoTo ErrorHandle

        If lvResult.SelectedItems.Count = 1 Then

            Dim selectedItem As ListViewItem
            Dim intKBID As Integer, strPrefixCodeID As String

            selectedItem = lvResult.SelectedItems.Item(0)
            If Not selectedItem Is Nothing Then
                intKBID = 0
                If IsNumeric(selectedItem.Tag) Then
                    intKBID = CInt(selectedItem.Tag)
                End If

                strPrefixCodeID = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
                If Not strPrefixCodeID = "" And intKBID > 0 Then
                    mVariables.objSelectedConfigureList = mVariables.objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCodeID)
                    If Not mVariables.objSelectedConfigureList Is Nothing Then

                        Dim strTicketURL As String

                        strTicketURL = GetTicketURLToEmbedToMail(intKBID, mVariables.objSelectedConfigureList.ListSiteURL, mVariables.objSelectedConfigureList.ListName)

                        ' Resume Next is switched on just around the launch, so a failure to open
                        ' the URL is cleared silently instead of being reported.
                        On Error Resume Next
                        System.Diagnostics.Process.Start(strTicketURL)
                        Err.Clear()
                    End If
                End If
            End If
        End If

        Exit Sub
ErrorHandle:
        Call modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Search.cmdReopen_Click", "")

    End Sub
End Class
