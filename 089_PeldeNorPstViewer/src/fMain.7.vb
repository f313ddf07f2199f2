' Drives the main form's folder tree, page-by-page e-mail list and single-message export. The
' folder tree is walked recursively: each node's label is rebuilt from the shared objRdoSession
' and the shared SQL filter, and a parent's check state is pushed down to its children. The four
' paging buttons all go through NavigateToPage, which hides the list, calls one Navigate* method
' and then shows the list again. Each Navigate* method moves intCurrentPage within
' 1..intTotalPages, loads that page through ListEmailsFromFolderPage and then sets which buttons
' are enabled. SaveEmailToFile resolves a list row to a message through the session and writes it
' in the format of the chosen eBatchMode.
Partial Public Class fMain

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks every node under objNodeParent depth-first and relabels each one that resolves to an
    ''' existing folder. With a filter active the label reads name (matching/total), so a folder of
    ''' 120 items with 15 matches shows "Inbox (15/120)". Without a filter it shows "Inbox (120)". A
    ''' node whose path does not resolve keeps its old text, but its children are still visited.
    ''' </summary>
    Private Sub ApplyFilterToTreeViewChild(ByVal objNodeParent As TreeNode)

10:     On Error GoTo PROC_ERR

20:     Dim strPSTFolderPath As String = ""
30:     Dim objPSTFolder As Object = Nothing
40:     Dim objItems As Object = Nothing

50:     Dim intOriginalCount As Integer = 0
60:     Dim intFilteredCount As Integer = 0

70:     For Each objNode As TreeNode In objNodeParent.Nodes

80:         strPSTFolderPath = GetPstFolderPathFromTag(objNode.Tag)

            ' --------------------------------------------------
            ' Get the selected folder item
            ' --------------------------------------------------
90:         objPSTFolder = objRdoSession.GetFolderFromPath(strPSTFolderPath)

            ' --------------------------------------------------
            ' Folder must exists
            ' --------------------------------------------------
100:        If Not (objPSTFolder Is Nothing) Then

110:            intFilteredCount = objPSTFolder.Items.Count

                ' --------------------------------------------------
                ' Check if search filter is active
                ' -------------------------------------------------- 
120:            If SQL <> "" Then

130:                objItems = objPSTFolder.Items.Restrict(SQL)

140:                intOriginalCount = objItems.Count

150:                objNode.Text = objPSTFolder.Name & " (" & intOriginalCount & "/" & intFilteredCount & ")"

160:            Else

170:                objNode.Text = objPSTFolder.Name & " (" & intFilteredCount & ")"

180:            End If

190:        End If

            ' Drops the folder reference before descending, so each level holds only the folder it
            ' is currently labelling.
            objPSTFolder = Nothing

            ' --------------------------------------------------
            ' Call the procedure recursively for the next nodes
            ' --------------------------------------------------
200:        If objNode.Nodes.Count > 0 Then

210:            ApplyFilterToTreeViewChild(objNode)

220:        End If

230:    Next


240:    objPSTFolder = Nothing

250:    Exit Sub

' Any failure, for example on Restrict with a malformed SQL string, ends the whole walk here, so
' nodes after the failing one keep their previous labels.
PROC_ERR:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.ApplyFilterToTreeViewChild")

    End Sub

    ''' <summary>
    ''' Clears the filter state first and then refreshes the tree, so the refresh runs with an empty
    ''' SQL value. ApplyFilterToTreeViewChild reads SQL to pick the label format, so each folder
    ''' ends up showing only its total count.
    ''' </summary>
    Private Sub RemoveFilter()

10:     On Error GoTo PROC_ERR

        ' --------------------------------------------------
        ' Remove the search filter
        ' -------------------------------------------------- 
20:     SQL = ""

        ' --------------------------------------------------
        ' Reset the filter information
        ' --------------------------------------------------
30:     enFilterData = Nothing

        ' --------------------------------------------------
        ' Reset displayed filter
        ' --------------------------------------------------
40:     lblFilter.Text = CONST_NO_FILTER

50:     cbFilterPst.Image = il16.Images.Item("filter")

        ' --------------------------------------------------
        ' Update the folder tree
        ' --------------------------------------------------
60:     ApplyFilterToTreeView()

70:     Exit Sub

' Errors are reported under the click handler's name, even though the button handler calls this
' method.
PROC_ERR:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cbRemoveFilter_Click")

    End Sub

    ''' <summary>
    ''' Delegates to RemoveFilter so the filter can also be cleared without a button click.
    ''' </summary>
    Private Sub cbRemoveFilter_Click(sender As System.Object, e As System.EventArgs) Handles cbRemoveFilter.Click

        RemoveFilter()

    End Sub

    ''' <summary>
    ''' Hooked to tvAccounts, so checking an account or folder node applies the same state to its
    ''' whole subtree.
    ''' </summary>
    Private Sub tvFolders_AfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tvAccounts.AfterCheck

        ' e.Node already carries its new Checked value when AfterCheck fires, so the children copy
        ' the state the user just set.
        CheckChildNodes(e.Node)

    End Sub

    ''' <summary>
    ''' Copies the parent's Checked value to each child and recurses into any child that has its own
    ''' children. In WinForms, assigning Checked on a child also raises AfterCheck for that child,
    ''' so both that event and this explicit recursion reach each subtree. Either way, every
    ''' descendant ends with the parent's state.
    ''' </summary>
    Private Sub CheckChildNodes(ByVal objParentNode As TreeNode)

10:     On Error GoTo PROC_ERR

20:     For Each objNode As TreeNode In objParentNode.Nodes

            ' --------------------------------------------------
            ' Check/Uncheck the node
            ' --------------------------------------------------
30:         objNode.Checked = objParentNode.Checked

40:         If objNode.Nodes.Count > 0 Then

50:             CheckChildNodes(objNode)

60:         End If

70:     Next

80:     Exit Sub

' A failure stops the copy partway, leaving the subtree only partly updated.
PROC_ERR:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.CheckChildNodes")

    End Sub

    ''' <summary>
    ''' Turns on all eight buttons without an error handler. The Navigate* methods call it and then
    ''' switch off the buttons that do not fit the current page.
    ''' </summary>
    Private Sub EnableAllNavigationButtons()

        ' The four paging buttons come first, and the filter and save buttons follow.
        cbFirst.Enabled = True
        cbPrevious.Enabled = True
        cbNext.Enabled = True
        cbLast.Enabled = True

        ' The filter and save buttons are enabled together with paging because they are disabled
        ' together during a page load.
        cbFilterPst.Enabled = True
        cbRemoveFilter.Enabled = True
        cbSavePST.Enabled = True
        cbSaveFolder.Enabled = True

    End Sub

    ''' <summary>
    ''' Locks paging, filtering and saving while a page loads, and clears tbPages so the page
    ''' caption is blank until ListEmailsFromFolderPage returns a new one.
    ''' </summary>
    Private Sub DisableAllNavigationButtons()

10:     On Error GoTo PROC_ERR

20:     cbFirst.Enabled = False
30:     cbPrevious.Enabled = False
40:     cbNext.Enabled = False
50:     cbLast.Enabled = False
60:     tbPages.Text = ""

70:     cbFilterPst.Enabled = False
80:     cbRemoveFilter.Enabled = False
90:     cbSavePST.Enabled = False
100:    cbSaveFolder.Enabled = False

120:    Exit Sub

' Reports failures under this method's name and returns to the caller.
PROC_ERR:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.DisableAllNavigationButtons")

    End Sub

    ''' <summary>
    ''' Sets the buttons for a folder just listed at its first page. Filtering and saving are always
    ''' enabled. With intTotalPages at 0 or 1 all four paging buttons are off. With 3 pages, Next
    ''' and Last are on while First and Previous are off.
    ''' </summary>
    Private Sub InitializeNavigationButtons()

10:     On Error GoTo PROC_ERR

20:     cbFilterPst.Enabled = True
30:     cbRemoveFilter.Enabled = True
40:     cbSaveFolder.Enabled = True
50:     cbSavePST.Enabled = True

90:     If intTotalPages <= 1 Then

100:        cbNext.Enabled = False
110:        cbLast.Enabled = False
120:        cbPrevious.Enabled = False
130:        cbFirst.Enabled = False

140:    Else

150:        EnableAllNavigationButtons()

160:        cbFirst.Enabled = False
170:        cbPrevious.Enabled = False

180:    End If

190:    Exit Sub

' Reports failures and leaves the buttons in whatever state they had reached.
PROC_ERR:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.InitializeNavigationButtons")

    End Sub

    ''' <summary>
    ''' Hides the list and shows the folder-info panel while a page loads, then reverses that. Each
    ''' Navigate* method has its own error handler, so a failure inside one returns here normally
    ''' and the list is still made visible. A remembered sort column is reapplied through
    ''' lvwBooks_Load because the list is cleared and refilled.
    ''' </summary>
    Private Sub NavigateToPage(NavigateButton As eNavigate)

10:     On Error GoTo PROC_ERR

20:     lblLoading.Text = ""
30:     lblPercentage.Text = ""

40:     pb.Visible = False
50:     lvEmails.Visible = False
60:     pFolderInfo.Visible = True

70:     lvEmails.Items.Clear()

80:     Select Case NavigateButton

            ' Each case sets the status text that names PACKET_BATCH_SIZE before calling the
            ' navigation method that does the loading.
            Case eNavigate.FirstPage

100:            lblStatusInfo.Text = "Please wait... Displaying the first " & PACKET_BATCH_SIZE & " emails of the selected folder"

90:             NavigateFirst()

110:        Case eNavigate.PreviousPage

130:            lblStatusInfo.Text = "Please wait... Displaying the previous " & PACKET_BATCH_SIZE & " emails of the selected folder"

120:            NavigatePrevious()

140:        Case eNavigate.NextPage

160:            lblStatusInfo.Text = "Please wait... Displaying the next " & PACKET_BATCH_SIZE & " emails of the selected folder"

150:            NavigateNext()

170:        Case eNavigate.LastPage

190:            lblStatusInfo.Text = "Please wait... Displaying the last " & PACKET_BATCH_SIZE & " or remaining emails of the selected folder"

180:            NavigateLast()

200:    End Select

        ' --------------------------------------------------
        ' Hide infos about the process status
        ' --------------------------------------------------
210:    pb.Visible = False
220:    lvEmails.Visible = True
230:    pFolderInfo.Visible = False

        ' --------------------------------------------------
        ' Restore sorting, if exists
        ' --------------------------------------------------
320:    If Not m_SortingColumn Is Nothing Then

330:        lvwBooks_Load(lvEmails, m_SortingColumn, m_SortingColumn.Index)

340:    End If

240:    Exit Sub

' Only failures raised in this method's own statements reach this handler; failures inside the
' navigation methods are handled there.
PROC_ERR:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.BackgroundWorker2_DoWork")

    End Sub


    ''' <summary>
    ''' Advances one page only while intCurrentPage is below intTotalPages. All buttons are locked
    ''' during the load and then all re-enabled. Next and Last are switched off only when the new
    ''' page is the last one, so moving from page 2 of 3 to page 3 leaves just First and Previous
    ''' active. First and Previous stay on from EnableAllNavigationButtons because the page is at
    ''' least 2 after the increment.
    ''' </summary>
    Private Sub NavigateNext()

10:     On Error GoTo PROC_ERR

        ' --------------------------------------------------
        ' Check if another page exists
        ' --------------------------------------------------
20:     If intCurrentPage < intTotalPages Then

            ' --------------------------------------------------
            ' Disable all navigation buttons
            ' --------------------------------------------------
60:         DisableAllNavigationButtons()

            ' --------------------------------------------------
            ' Next page
            ' -------------------------------------------------- 
70:         intCurrentPage += 1

            ' The text returned by ListEmailsFromFolderPage becomes the page caption that
            ' DisableAllNavigationButtons just cleared.
            tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

            ' --------------------------------------------------
            ' Enable all navigation buttons
            ' --------------------------------------------------
140:        EnableAllNavigationButtons()

150:        If intCurrentPage = intTotalPages Then

160:            cbNext.Enabled = False
170:            cbLast.Enabled = False

180:        Else

190:            cbNext.Enabled = True
200:            cbLast.Enabled = True

210:        End If

220:    End If

230:    Exit Sub

' A failure during the load leaves intCurrentPage already incremented and the buttons as
' DisableAllNavigationButtons left them.
PROC_ERR:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbNext_Click")

    End Sub

    ''' <summary>
    ''' Routes through NavigateToPage so the panels and sorting are handled the same way for every
    ''' paging button.
    ''' </summary>
    Private Sub cbLast_Click(sender As System.Object, e As System.EventArgs) Handles cbLast.Click

10:     On Error GoTo PROC_ERR

20:     NavigateToPage(eNavigate.LastPage)

30:     Exit Sub

' Only errors raised by the NavigateToPage call itself would arrive here, because it handles its
' own.
PROC_ERR:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbLast_Click")

    End Sub

    ''' <summary>
    ''' Jumps straight to intTotalPages unless the current page is already the last. With 5 pages on
    ''' page 2, it loads page 5, turns Next and Last off and turns First and Previous on.
    ''' </summary>
    Private Sub NavigateLast()

10:     On Error GoTo PROC_ERR

        ' --------------------------------------------------
        ' Check if another page exists
        ' --------------------------------------------------
20:     If intCurrentPage <> intTotalPages Then

            ' --------------------------------------------------
            ' Disable all navigation buttons
            ' --------------------------------------------------
30:         DisableAllNavigationButtons()

40:         intCurrentPage = intTotalPages

50:         tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

            ' --------------------------------------------------
            ' Enable all navigation buttons
            ' --------------------------------------------------
60:         EnableAllNavigationButtons()

70:         cbNext.Enabled = False
80:         cbLast.Enabled = False
90:         cbPrevious.Enabled = True
100:        cbFirst.Enabled = True

110:    End If

120:    Exit Sub

' The error label reuses the click handler's name.
PROC_ERR:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbLast_Click")

    End Sub


    ''' <summary>
    ''' Same routing as the other paging buttons, with the previous-page value.
    ''' </summary>
    Private Sub cbPrevious_Click(sender As Object, e As System.EventArgs) Handles cbPrevious.Click

10:     On Error GoTo PROC_ERR

20:     NavigateToPage(eNavigate.PreviousPage)

30:     Exit Sub

' Reports failures from the routing call under the click handler's name.
PROC_ERR:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbPrevious_Click")

    End Sub
    ''' <summary>
    ''' Steps back one page only when the current page is above 1. From page 3 of 5 it lands on 2,
    ''' where the final Else keeps First and Previous on and Next and Last stay on from
    ''' EnableAllNavigationButtons. From page 2 it lands on 1, where First and Previous are switched
    ''' off.
    ''' </summary>
    Private Sub NavigatePrevious()

10:     On Error GoTo PROC_ERR

        ' --------------------------------------------------
        ' Check if another page exists
        ' --------------------------------------------------
20:     If intCurrentPage > 1 Then

            ' --------------------------------------------------
            ' Disable all navigation buttons
            ' --------------------------------------------------
30:         DisableAllNavigationButtons()

            ' --------------------------------------------------
            ' Previous page
            ' -------------------------------------------------- 
40:         intCurrentPage -= 1

            ' --------------------------------------------------
            ' List the emails of the current folder not 
            ' loaded before
            ' --------------------------------------------------
50:         tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

60:         EnableAllNavigationButtons()

70:         If intCurrentPage = intTotalPages Then

80:             cbNext.Enabled = False
90:             cbLast.Enabled = False

100:        ElseIf intCurrentPage = 1 Then

110:            cbFirst.Enabled = False
120:            cbPrevious.Enabled = False

130:        Else

140:            cbFirst.Enabled = True
150:            cbPrevious.Enabled = True

160:        End If

170:    End If

180:    Exit Sub

' A failure after the decrement leaves intCurrentPage moved back while the buttons stay locked.
PROC_ERR:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbPrevious_Click")

    End Sub

    ''' <summary>
    ''' Same routing as the other paging buttons, with the first-page value.
    ''' </summary>
    Private Sub cbFirst_Click(sender As System.Object, e As System.EventArgs) Handles cbFirst.Click

10:     On Error GoTo PROC_ERR

20:     NavigateToPage(eNavigate.FirstPage)

30:     Exit Sub

' Reports failures from the routing call under the click handler's name.
PROC_ERR:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbFirst_Click")

    End Sub
    ''' <summary>
    ''' Unlike the other paging handlers, this one has no error handler and relies on
    ''' NavigateToPage's own.
    ''' </summary>
    Private Sub cbNext_Click(sender As System.Object, e As System.EventArgs) Handles cbNext.Click

        ' Next-page requests go through NavigateToPage like the other paging buttons.
        NavigateToPage(eNavigate.NextPage)

    End Sub

    ''' <summary>
    ''' Returns to page 1 unless the folder is already on it. First and Previous are always switched
    ''' off afterwards, and Next and Last are explicitly set on when more than one page exists.
    ''' </summary>
    Private Sub NavigateFirst()

10:     On Error GoTo PROC_ERR

        ' --------------------------------------------------
        ' Check if another page exists
        ' --------------------------------------------------
20:     If intCurrentPage <> 1 Then

            ' --------------------------------------------------
            ' Disable all navigation buttons
            ' --------------------------------------------------
30:         DisableAllNavigationButtons()

40:         intCurrentPage = 1

            ' --------------------------------------------------
            ' List the emails of the current folder not 
            ' loaded before
            ' --------------------------------------------------
50:         tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

60:         EnableAllNavigationButtons()

70:         cbFirst.Enabled = False
80:         cbPrevious.Enabled = False

90:         If intTotalPages > 1 Then

100:            cbNext.Enabled = True
110:            cbLast.Enabled = True

120:        End If

130:    End If

140:    Exit Sub

' Reports failures under the click handler's name.
PROC_ERR:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbFirst_Click")

    End Sub

    ''' <summary>
    ''' Resolves the row to a message and asks the user for a destination, then forces the extension
    ''' that matches eMode and writes the file. If objRdoSession is empty, it is filled from
    ''' objRdoSessionCollection using the key stored in lvEmails.Tag, so later calls reuse that
    ''' session. The row's Tag supplies the entry id and its Name is passed alongside it to
    ''' GetMessageFromID. An empty path from the dialog, as on cancel, saves nothing. A name such as
    ''' report.txt, stripped to report, becomes report.pdf in PDF mode, possibly altered further by
    ''' GetFileNamePathWithoutOverwriting.
    ''' </summary>
    Private Sub SaveEmailToFile(ByVal objItem As ListViewItem, ByVal eMode As eBatchMode)

10:     On Error GoTo PROC_ERR

20:     Dim strPstFilePath As String = ""
30:     Dim objMail As Object = Nothing
40:     Dim strEntryId As String = ""

50:     If Not (objItem Is Nothing) Then

60:         strEntryId = objItem.Tag

70:         If (objRdoSession Is Nothing) Then

80:             If (objRdoSessionCollection.Contains(lvEmails.Tag)) Then

90:                 objRdoSession = objRdoSessionCollection.Item(CStr(lvEmails.Tag))

100:            End If

110:        End If

120:        If Not (objRdoSession Is Nothing) Then

130:            objMail = objRdoSession.GetMessageFromID(objItem.Name, strEntryId)

140:        End If

            ' --------------------------------------------------
            ' Mail must exists
            ' --------------------------------------------------
150:        If (objMail Is Nothing) Then
                ' Leaves when no session could be found or the message lookup returned nothing.
                ' The next check is therefore always true when reached.
                Exit Sub
            End If

160:        If Not (objMail Is Nothing) Then

170:            strPstFilePath = Trim(AskForFilePathToSave(GetValidWindowsFileName(objItem.Text), eMode))

                ' --------------------------------------------------
                ' Strings must be not empty
                ' --------------------------------------------------
180:            If (strPstFilePath <> "") Then

                    ' --------------------------------------------------
                    ' Clear path from any extension
                    ' --------------------------------------------------
190:                strPstFilePath = GetFilePathWithoutExtensionGeneric(strPstFilePath)

                    ' --------------------------------------------------
                    ' Add the correct extension
                    ' --------------------------------------------------
200:                Dim strExtension As String = ""

                    ' --------------------------------------------------
                    ' Set appropriate extension
                    ' --------------------------------------------------
210:                Select Case eMode

                        ' A mode not listed here leaves the extension empty, and the second Select
                        ' then writes nothing for it.
                        Case eBatchMode.eSingleEmailToPdf
220:                        strExtension = ".pdf"
230:                    Case eBatchMode.eSingleEmailToDocx
240:                        strExtension = ".docx"
250:                    Case eBatchMode.eSingleEmailToMsg
260:                        strExtension = ".msg"
270:                    Case eBatchMode.eSingleEmailToEml
280:                        strExtension = ".eml"
290:                    Case eBatchMode.eSingleEmailToMhtml
300:                        strExtension = ".mhtml"
310:                    Case eBatchMode.eSingleEmailToHtml
320:                        strExtension = ".html"
330:                    Case eBatchMode.eSingleEmailToRtf
340:                        strExtension = ".rtf"
350:                    Case eBatchMode.eSingleEmailToTxt
360:                        strExtension = ".txt"

370:                End Select

380:                strPstFilePath = fncClearEndSlash(strPstFilePath) & strExtension

390:                strPstFilePath = GetFileNamePathWithoutOverwriting(strPstFilePath)

400:                Select Case eMode

                        ' For PDF and DOCX, the row's eighth column is tested with
                        ' IsSupportedMessageClassForPdfMboxExport. Supported items are first saved
                        ' to a temporary .msg file with an 8-character random name and converted
                        ' from it. Others are rendered through an intermediate HTML file instead.
                        ' The remaining modes hand the final path straight to SaveAs, each with
                        ' its own numeric format code.
                        Case eBatchMode.eSingleEmailToPdf

410:                        If (IsSupportedMessageClassForPdfMboxExport(objItem.SubItems(7).Text)) Then

420:                            Dim strCleanEMLFileName As String = ""

430:                            strCleanEMLFileName = GetTempFile(GenerateRandomString(8) & ".msg")

440:                            objMail.SaveAs(strCleanEMLFileName, 3)

450:                            SaveToPdfFromMsg(strCleanEMLFileName, strPstFilePath)

460:                        Else

470:                            Dim strHtmlFile As String = ""

480:                            strHtmlFile = SaveEmailToHtmlFile(objMail)

490:                            ConvertHtmlFileToPdf(strHtmlFile, strPstFilePath, objMail)

500:                        End If

510:                    Case eBatchMode.eSingleEmailToDocx

520:                        If (IsSupportedMessageClassForPdfMboxExport(objItem.SubItems(7).Text)) Then

530:                            Dim strCleanEMLFileName As String = ""

540:                            strCleanEMLFileName = GetTempFile(GenerateRandomString(8) & ".msg")

550:                            objMail.SaveAs(strCleanEMLFileName, 3)

560:                            SaveEmailBodyToFile(strCleanEMLFileName, strPstFilePath)

570:                        Else

580:                            Dim strHtmlFile As String = ""

590:                            strHtmlFile = SaveEmailToHtmlFile(objMail)

600:                            ConvertHtmlFileToDocx(strHtmlFile, strPstFilePath, objMail)

610:                        End If

620:                    Case eBatchMode.eSingleEmailToMsg
630:                        objMail.SaveAs(strPstFilePath, 1035)

640:                    Case eBatchMode.eSingleEmailToEml
650:                        objMail.SaveAs(strPstFilePath, 1024)

660:                    Case eBatchMode.eSingleEmailToMhtml
670:                        objMail.SaveAs(strPstFilePath, 1032)

680:                    Case eBatchMode.eSingleEmailToHtml
690:                        objMail.SaveAs(strPstFilePath, 5)

700:                    Case eBatchMode.eSingleEmailToRtf
710:                        objMail.SaveAs(strPstFilePath, 1)

720:                    Case eBatchMode.eSingleEmailToTxt
730:                        objMail.SaveAs(strPstFilePath, 0)

740:                End Select

                End If

750:        End If

760:    End If

770:    objMail = Nothing

780:    Exit Sub

' A failure in any conversion step lands here after the destination path may already have been
' chosen.
PROC_ERR:
790:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveEmailToFile")

    End Sub

    ''' <summary>
    ''' Shows a save dialog limited to the MBOX filter, suggesting the given file name, and returns
    ''' the chosen path. When an error is raised, the handler runs and the function ends without
    ''' executing Return, so the caller receives Nothing rather than the local empty string.
    ''' </summary>
    Private Function AskForMboxFilePathToSave(filename As String) As String

10:     Dim strPstFilePath As String = ""
        Dim strFolderName As String = ""

20:     On Error GoTo PROC_ERR

100:    strPstFilePath = SaveFileToDisk("MBOX Format|*.mbox", filename)

210:    Return strPstFilePath

' Reports the failure and falls through to End Function.
PROC_ERR:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.AskForMboxFilePathToSave")

    End Function

End Class
