' Fills the email list view with the items of the PST folder chosen in the folder tree, and
' supplies the helpers that choose each row's icon and count its attachments. ListEmailsInLV walks
' up to the tree's root node, whose Name is the store file path, and switches
' mRedemption.objRdoSession to that store's session. It then opens the folder by entry ID, filters
' its items with the form's Sql restriction when one is set, and adds one row per item while a
' progress bar advances. Each row's icon comes from getIconForItemMessageClass or
' getIconATTForItemMessageClass, depending on whether GetAttachmentsCount finds counted
' attachments, and the attachment column text comes from GetAttachmentsInfoListView. The
' form-level blnCancelLoading flag lets the loop stop early, m_SortingColumn keeps the sort column
' between loads, and COM objects are passed to mRedemption.ReleaseCOM once used.
Imports PeldeNor.PstToPdfHelper

Partial Public Class fMain
    Inherits Form

    ''' <summary>
    ''' If the clicked node's Name is itself an existing file, only the session is switched and the
    ''' list keeps its rows. Otherwise the node's Name is used as the folder entry ID, and its Tag
    ''' supplies the folder path and store ID through the mMain helpers. On the first load, a saved
    ''' "&gt;" order gets a "&lt; " prefix on the saved column and "&lt;" gets "&gt; ". On later
    ''' loads the existing prefix is swapped. Either way, that prefix is what lvwBooks_ColumnClick
    ''' sees when it is called after the loop.
    ''' </summary>
    Private Sub ListEmailsInLV(objSelectedNode As TreeNode)
        '10
        On Error GoTo PROC_ERR
        '20
        lblActiveFolder.Text = "Active Folder:"
        '30
        blnCancelLoading = False
        '40
        objSelectedNode.SelectedImageKey = objSelectedNode.ImageKey
        '50
        Dim strRootStorePath As String = ""
        '60
        If My.Computer.FileSystem.FileExists(objSelectedNode.Name) Then
            '70
            strRootStorePath = objSelectedNode.Name
            '80
            mRedemption.objRdoSession = mRedemption.objRdoSessionCollection.Item(strRootStorePath)
            '90
            Exit Sub
            '100
        End If
        '110
        lvEmails.Items.Clear()
        '120
        Dim objFolder As Object = Nothing
        '130
        Dim strEID As String = ""
        '140
        Dim objRootNode As TreeNode = Nothing
        '150
        objRootNode = FindRootNode(objSelectedNode)
        '160
        If objRootNode Is Nothing Then Exit Sub
        '170
        strRootStorePath = objRootNode.Name
        '180
        If Not My.Computer.FileSystem.FileExists(strRootStorePath) Then Exit Sub
        '190
        mRedemption.objRdoSession = mRedemption.objRdoSessionCollection.Item(strRootStorePath)
        '200
        lvEmails.Tag = strRootStorePath
        '210
        Dim strPSTFolderPathIN As String = ""
        '220
        strPSTFolderPathIN = mMain.GetPstFolderPathFromTag(objSelectedNode.Tag)
        '230
        strEID = mMain.GetPstFolderStoreIDFromTag(objSelectedNode.Tag)
        '240
        Dim intAttachmentsCount As Integer = 0
        '250
        Dim intMessagesCount As Integer = 0
        '260
        Dim strIcon As String = ""
        '270
        On Error Resume Next
        ' Errors from opening the folder are suppressed and cleared, so an ID that does not
        ' resolve leaves objFolder as Nothing. The method then skips to the release step, leaving
        ' the list empty and the label reading "Active Folder:".
        objFolder = mRedemption.objRdoSession.GetFolderFromID(objSelectedNode.Name, strEID)
        '280
        Err.Clear()
        '290
        On Error GoTo PROC_ERR
        '300
        If Not objFolder Is Nothing Then
            '310
            Call resetEmailPreview()
            '320
            lblFolderName.Text = objSelectedNode.Text

            '330
            If m_SortingColumn Is Nothing Then
                '340
                If lvEmails.Columns.ContainsKey(mMain.objUISettings.SortingColumnName) Then
                    '350
                    m_SortingColumn = lvEmails.Columns(mMain.objUISettings.SortingColumnName)
                    '360
                    If Not m_SortingColumn Is Nothing Then
                        '370
                        Dim sSortArrow As String = ""
                        '380
                        If Trim(mMain.objUISettings.SortingColumnOrder) = ">" Then
                            '390
                            sSortArrow = "< "
                            '400
                        ElseIf Trim(mMain.objUISettings.SortingColumnOrder) = "<" Then
                            '410
                            sSortArrow = "> "
                            '420
                        End If
                        '430
                        m_SortingColumn.Text = sSortArrow & m_SortingColumn.Text
                        '440
                    End If
                    '450
                End If
                '460
            Else
                '470
                If m_SortingColumn.Text.StartsWith("> ") Then
                    '480
                    m_SortingColumn.Text =
                        Replace(m_SortingColumn.Text, "> ", "< ")
                    '490
                ElseIf m_SortingColumn.Text.StartsWith("< ") Then
                    '500
                    m_SortingColumn.Text =
                        Replace(m_SortingColumn.Text, "< ", "> ")
                    '510
                End If
                '520
            End If
            '530
            Dim objItems As Object = Nothing
            '540
            If Sql <> "" Then
                '550
                objItems = objFolder.Items.Restrict(Sql)
                '560
            Else
                '570
                objItems = objFolder.Items
                '580
            End If
            '590
            intMessagesCount = objItems.Count
            '600
            If intMessagesCount > 0 Then
                '610
                If chkEmailPreview.Checked Then
                    '620
                    tblRight.Panel1.Controls.Add(tlpFolderWait)
                    '630
                    tlpFolderWait.Dock = DockStyle.Fill
                    '640
                    tlpFolderWait.Visible = True
                    '650
                    tlpFolder.Visible = False
                    '660
                Else
                    '670
                    tblMain.Panel2.Controls.Add(tlpFolderWait)
                    '680
                    tlpFolderWait.Dock = DockStyle.Fill
                    '690
                    tlpFolderWait.Visible = True
                    '700
                    tlpFolder.Visible = False
                    '710
                End If
                '720
                pbLoadingFolder.Maximum = intMessagesCount
                '730
                pbLoadingFolder.Visible = True
                '740
                lblLoadingFolder.Visible = True
                '750
                cbCancelLoading.Visible = True
                '760
                Dim objListViewItem As ListViewItem = Nothing
                '770
                Dim lngItemCount As Integer = 0
                '780
                Dim strMessageClass As String = ""
                '790
                Dim strTo As String = ""
                '800
                Dim strReceiveTime As String = ""
                '810
                Dim strSender As String = ""
                '820
                Dim strAttachments As String = ""
                '830
                Dim strSubject As String = ""
                '840
                Dim strSize As String = ""
                '850
                For Each objItem As Object In objItems
                    '860
                    If blnCancelLoading Then Exit For
                    '870
                    lngItemCount = lngItemCount + 1
                    '880
                    pbLoadingFolder.Value = lngItemCount
                    '890
                    strMessageClass = objItem.MessageClass
                    '900
                    intAttachmentsCount = GetAttachmentsCount(objItem)
                    '910
                    If intAttachmentsCount = 0 Then
                        '920
                        strIcon = getIconForItemMessageClass(UCase(strMessageClass))
                        '930
                    Else
                        '940
                        strIcon = getIconATTForItemMessageClass(UCase(strMessageClass))
                        '950
                    End If
                    '960
                    strTo = objItem.To
                    '970
                    If strTo = "" Then
                        ' Empty values are replaced by a single space before the row is built; the
                        ' same is done for the other column values below.
                        strTo = " "
                    End If
                    '980
                    strSubject = objItem.Subject
                    '990
                    If strSubject = "" Then
                        ' A message with no subject still gets a space as its item text, so the
                        ' first column never receives an empty string.
                        strSubject = " "
                    End If
                    '1000
                    strSender = objItem.SenderName
                    '1010
                    If strSender = "" Then
                        ' SenderName is read late-bound from the item, so an item type without
                        ' that property raises an error that goes to PROC_ERR.
                        strSender = " "
                    End If
                    '1020
                    strReceiveTime = objItem.ReceivedTime
                    '1030
                    If strReceiveTime = "" Then
                        ' ReceivedTime is stored in a String, so the date is formatted by Visual
                        ' Basic's implicit conversion with the current culture.
                        strReceiveTime = " "
                    End If
                    '1040
                    strSize = mFileHandling.GetSizeReadable(objItem.Size)
                    '1050
                    If strSize = "" Then
                        ' The size text comes from mFileHandling.GetSizeReadable, and an empty
                        ' result becomes a space like the other columns.
                        strSize = " "
                    End If
                    '1060
                    strAttachments = GetAttachmentsInfoListView(intAttachmentsCount)
                    '1070
                    If strAttachments = "" Then
                        ' For zero counted attachments GetAttachmentsInfoListView returns "",
                        ' which becomes a space here; three attachments give "3". The row key is
                        ' the item's EntryID, its Tag holds the store ID, and its check state
                        ' follows lblFolderName. Sub-items are added as sender, to, received,
                        ' size, attachments and message class, so that order must match the list
                        ' view's columns.
                        strAttachments = " "
                    End If
                    '1080
                    objListViewItem = lvEmails.Items.Add(objItem.EntryID, strSubject, strIcon)
                    '1090
                    objListViewItem.Checked = lblFolderName.Checked
                    '1100
                    objListViewItem.Tag = strEID
                    '1110
                    objListViewItem.SubItems.Add(strSender)
                    '1120
                    objListViewItem.SubItems.Add(strTo)
                    '1130
                    objListViewItem.SubItems.Add(strReceiveTime)
                    '1140
                    objListViewItem.SubItems.Add(strSize)
                    '1150
                    objListViewItem.SubItems.Add(strAttachments)
                    '1160
                    objListViewItem.SubItems.Add(strMessageClass)
                    '1170
                    Call mRedemption.ReleaseCOM(objItem, True)
                    '1180
                    objItem = Nothing
                    '1190
                Next
                '1200
                pbLoadingFolder.Visible = False
                '1210
                lblLoadingFolder.Visible = False
                '1220
                cbCancelLoading.Visible = False
                '1230
                If m_SortingColumn IsNot Nothing Then
                    '1240
                    Call lvwBooks_ColumnClick(lvEmails, m_SortingColumn, m_SortingColumn.Index)
                    '1250
                End If
                '1260
                Call mRedemption.ReleaseCOM(objItems, True)
                '1270
                objItems = Nothing

                '1290
                If chkEmailPreview.Checked Then
                    '1300
                    tblRight.Panel1.Controls.Add(tlpFolder)
                    '1310
                    tlpFolder.Dock = DockStyle.Fill
                    '1320
                    tlpFolder.Visible = True
                    '1330
                    tlpFolderWait.Visible = False
                    '1340
                Else
                    '1350
                    tblMain.Panel2.Controls.Add(tlpFolder)
                    '1360
                    tlpFolder.Dock = DockStyle.Fill
                    '1370
                    tlpFolder.Visible = True
                    '1380
                    tlpFolderWait.Visible = False
                    '1390
                End If
                '1280
            End If
            '1400
            lblActiveFolder.Text = "Active Folder: " + strPSTFolderPathIN
            '1410
        End If
        '1420
        Call mRedemption.ReleaseCOM(objFolder, True)
        ' This is reached both when the folder loaded and when it was not found, so the folder
        ' reference is released on both paths.
        objFolder = Nothing
        '1430
        Exit Sub
' Errors are reported with the label "FileOI.tvFolders_NodeMouseClick", and the method ends after
' the handler call.
PROC_ERR:
        '1440
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.tvFolders_NodeMouseClick")

    End Sub

    ''' <summary>
    ''' The caller passes an upper-cased class, and InStr does a substring match, so the checks run
    ''' in order and the first hit wins. For example, "IPM.NOTE.SMIME" gives "mail", while
    ''' "IPM.SCHEDULE.MEETING.REQUEST" does not contain "IPM.MEETING" and falls through to the
    ''' default "mail". The result is used as the image key of the list view row.
    ''' </summary>
    Private Function getIconForItemMessageClass(strMessageClass As String) As String
        '10
        On Error GoTo PROC_ERR
        '20
        Dim strIconText As String = ""
        '30
        If InStr(strMessageClass, "IPM.NOTE") > 0 Then
            '40
            strIconText = "mail"
            '50
        Else
            ' Appointments and meeting items share the "appointment" icon; Or evaluates both InStr
            ' calls.
            If InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
                '60
                strIconText = "appointment"
                '70
            Else
                ' Task classes are tested only after notes and appointments, so a class containing
                ' an earlier pattern never reaches this branch.
                If InStr(strMessageClass, "IPM.TASK") > 0 Then
                    '80
                    strIconText = "task"
                    '90
                Else
                    ' A contact class gets the "contact" image key.
                    If InStr(strMessageClass, "IPM.CONTACT") > 0 Then
                        '100
                        strIconText = "contact"
                        '110
                    Else
                        ' "IPM.ACTIVITY" classes map to the "journal" key, and every class not
                        ' matched so far falls back to "mail".
                        If InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
                            '120
                            strIconText = "journal"
                            '130
                        Else
                            '140
                            strIconText = "mail"
                            '150
                        End If
                    End If
                End If
            End If
        End If
        '160
        Return strIconText
' After an error the handler runs and the function ends without a Return, so the caller receives
' Nothing as the image key.
PROC_ERR:
        '180
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.getIconForItemMessageClass")

    End Function

    ''' <summary>
    ''' Mirrors getIconForItemMessageClass with an "_attach" suffix and is used when
    ''' GetAttachmentsCount returns more than zero. Both functions must keep the same tests in the
    ''' same order, so that an item's plain and attachment icons stay paired.
    ''' </summary>
    Private Function getIconATTForItemMessageClass(strMessageClass As String) As String
        '10
        On Error GoTo PROC_ERR
        '20
        Dim strIconText As String = ""
        '30
        If InStr(strMessageClass, "IPM.NOTE") > 0 Then
            '40
            strIconText = "mail_attach"
            '50
        Else
            ' Same appointment and meeting grouping as the plain version, giving
            ' "appointment_attach".
            If InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
                '60
                strIconText = "appointment_attach"
                '70
            Else
                ' Tasks with attachments get "task_attach".
                If InStr(strMessageClass, "IPM.TASK") > 0 Then
                    '80
                    strIconText = "task_attach"
                    '90
                Else
                    ' Contacts with attachments get "contact_attach".
                    If InStr(strMessageClass, "IPM.CONTACT") > 0 Then
                        '100
                        strIconText = "contact_attach"
                        '110
                    Else
                        ' Unmatched classes default to "mail_attach", just as the plain version
                        ' defaults to "mail".
                        If InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
                            '120
                            strIconText = "journal_attach"
                            '130
                        Else
                            '140
                            strIconText = "mail_attach"
                            '150
                        End If
                    End If
                End If
            End If
        End If
        '160
        Return strIconText
' As in the plain version, an error leaves the returned key as Nothing.
PROC_ERR:
        '180
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.getIconATTForItemMessageClass")

    End Function

    ''' <summary>
    ''' Climbs Parent links until a node has none and returns that node, which is the node itself
    ''' when it is already at the top. ListEmailsInLV relies on the root's Name being the store file
    ''' path.
    ''' </summary>
    Private Function FindRootNode(treeNode As TreeNode) As TreeNode
        '10
        On Error GoTo PROC_ERR
        '20
        While treeNode.Parent IsNot Nothing
            '30
            treeNode = treeNode.Parent
            '40
        End While
        '50
        Return treeNode
' A Nothing argument fails on the Parent access and ends here, returning Nothing, which
' ListEmailsInLV checks before going on.
PROC_ERR:
        '70
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.FindRootNode")

    End Function

    ''' <summary>
    ''' Counts attachments, but skips any that both have a non-empty value in Fields(923926558) and
    ''' have a file name IsImageFile accepts, which is the same test hasEmbeddedImage uses. For
    ''' example, a PDF plus an image carrying that field counts as 1. And evaluates both sides, so
    ''' IsImageFile runs for every attachment, and each attachment is released inside the loop.
    ''' </summary>
    Private Function GetAttachmentsCount(objEmail As Object) As Integer
        '10
        On Error GoTo PROC_ERR
        '20
        GetAttachmentsCount = 0
        '30
        Dim objAttachments As Object = Nothing
        '40
        objAttachments = objEmail.Attachments
        '50
        For Each att As Object In objAttachments
            '60
            If att.Fields(923926558) <> "" And
            IsImageFile(att.FileName) Then
                '70
            Else
                '80
                GetAttachmentsCount = GetAttachmentsCount + 1
                '90
            End If
            '100
            Call mRedemption.ReleaseCOM(att, True)
            '110
            att = Nothing
            '120
        Next
        '130
        Call mRedemption.ReleaseCOM(objAttachments, True)
        '140
        objAttachments = Nothing
        '150
        Exit Function
' The function name holds the running total, so after an error the caller gets the count reached
' before the failure.
PROC_ERR:
        '170
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetAttachmentsCount")

    End Function

    ''' <summary>
    ''' Returns True as soon as one attachment passes the same field-and-image test
    ''' GetAttachmentsCount uses to skip attachments, and stops the loop there. It returns False
    ''' when no attachment passes or when there are none.
    ''' </summary>
    Private Function hasEmbeddedImage(objEmail As Object) As Boolean
        '10
        On Error GoTo PROC_ERR
        '20
        hasEmbeddedImage = False
        '30
        Dim objAttachments As Object = Nothing
        '40
        objAttachments = objEmail.Attachments
        '50
        For Each att As Object In objAttachments
            '60
            If att.Fields(923926558) <> "" And
            IsImageFile(att.FileName) Then
                '70
                hasEmbeddedImage = True
                '80
                Call mRedemption.ReleaseCOM(att, True)
                '90
                att = Nothing
                '100
                Call mRedemption.ReleaseCOM(objAttachments, True)
                '110
                objAttachments = Nothing
                '120
                Exit For
                '130
            End If
            '140
            Call mRedemption.ReleaseCOM(att, True)
            '150
            att = Nothing
            '160
        Next
        '170
        Call mRedemption.ReleaseCOM(objAttachments, True)
        '180
        objAttachments = Nothing
        '190
        Exit Function
' After an error the result is whatever was set before it: False unless a match had already been
' found.
PROC_ERR:
        '210
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.hasEmbeddedImage")

    End Function

    ''' <summary>
    ''' Turns the count into column text: zero or a negative number gives "", and a positive count
    ''' is converted implicitly, so 2 becomes "2".
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
        '10
        On Error GoTo PROC_ERR
        '20
        GetAttachmentsInfoListView = ""
        '30
        If intAttachmentsCount > 0 Then
            '40
            GetAttachmentsInfoListView = intAttachmentsCount
            '50
        End If
        '60
        Exit Function
' If an error is reported here, the function returns the "" set at the start.
PROC_ERR:
        '80
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetAttachmentsInfoListView")

    End Function
End Class
