' Fills the lvEmails list view with one page of items from a mail folder at a time, reading each
' item through late-bound COM objects. ListEmailsFromFolder filters the folder's items with
' mGlobal.SQL when that is not empty, sorts them by ReceivedTime, and stores the collection, its
' count and its page total in mGlobal before it shows the first page. ListEmailsFromFolderPage
' reuses that shared state to show a later page, so it needs ListEmailsFromFolder to run first.
' For each item in a page range, the private helpers pick an icon key from the message class and
' attachment count and tidy the subject and size text, and each row gets eight text columns, is
' named by the item's EntryID and is tagged with a store ID. Each COM item and attachment is
' released once it has been read, and each method has a PROC_ERR block that passes the error and
' its Erl() line label to subGlobalErrorHandler.
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns a "start-end of total" label for the first page. It returns Nothing when the
    ''' filtered collection is Nothing or empty, or after an error. The page count is the total
    ''' divided by mGlobal.PACKET_BATCH_SIZE, rounded up. With a batch size of 100 and 250 matches,
    ''' 2.5 becomes 3 pages, this call lists items 1 to 100, and it returns "1-100 of 250". With a
    ''' single page it lists every item, so 40 matches give "1-40 of 40". If blnCancelLoading is set
    ''' during the loop, only the rows read so far are added.
    ''' </summary>
    Public Function ListEmailsFromFolder(SelectedRdoFolder As Object) As String
10:     On Error GoTo PROC_ERR

        'set the listview mode to show all items in the folder
20:     lvEmails.Items.Clear()

30:     Dim strResult As String = ""

        'filter emails now
40:     If mGlobal.SQL <> "" Then
50:         mGlobal.objFilteredItems = SelectedRdoFolder.Items.Restrict(mGlobal.SQL)
60:     Else
70:         mGlobal.objFilteredItems = SelectedRdoFolder.Items
80:     End If

        'sort results by received time
90:     mGlobal.objFilteredItems.Sort("ReceivedTime", CBool(mGlobal.objGlobalSettings.intEmailsListingInFolderView))

100:    mGlobal.intCurrentPage = 1
110:    mGlobal.intTotalPages = 0

        'mandatory, cannot continue if null
120:    If mGlobal.objFilteredItems Is Nothing = True Then Return Nothing

        'lblSearchInfo in search emails pane
130:    mGlobal.TotalEmails = CInt(mGlobal.objFilteredItems.Count)

140:    If mGlobal.TotalEmails > 0 Then
150:        lblSearchInfo.Text = CStr(mGlobal.TotalEmails) & " found"
160:    Else
170:        lblSearchInfo.Text = "No match found!"
180:    End If

        'refresh listview if there are emails
190:    If mGlobal.TotalEmails = 0 Then Return Nothing

        'page processing
        Dim intPacketSize As Integer
200:    intPacketSize = 0

210:    Dim dblTotalPages As Decimal

        '1. find the total pages
220:    dblTotalPages = mGlobal.TotalEmails / mGlobal.PACKET_BATCH_SIZE
230:    mGlobal.intTotalPages = Convert.ToInt32(Decimal.Ceiling(dblTotalPages))

        '2. find how many items are to display on this first page
240:    If mGlobal.intTotalPages = 1 Then
250:        intPacketSize = mGlobal.TotalEmails
260:    Else
270:        intPacketSize = mGlobal.PACKET_BATCH_SIZE
280:    End If

290:    'new total number items and new total pages!
300:    'we will also determine the from to page display easily for the flipping page calls
        ' The display range is 1-based because the loop passes it straight to
        ' objFilteredItems.Item(i). It runs from 1 to the packet size, and the same two numbers
        ' build both the tbPages text and the returned label.
        Dim intStartRange, intEndRange, intDisplayEndRange, intDisplayStartRange As Integer

        'initialize the range pointers on the very first page
310:    intStartRange = 1
320:    intEndRange = intPacketSize
        'display start will always be 1 while intEndRange will vary
330:    intDisplayStartRange = intStartRange
340:    intDisplayEndRange = intEndRange

        'update the counter text - we are at the last page so now we have to reverse the labeling
350:    intStartRange = mGlobal.TotalEmails - intPacketSize + 1
360:    intEndRange = mGlobal.TotalEmails

370:    tbPages.Text = CStr(intDisplayStartRange) & "-" & CStr(intDisplayEndRange) & " of " & mGlobal.TotalEmails

        'then continue processing the specific qty for this first page from bottom of the result tray
380:    Dim myItemsCollection As New List(Of ListViewItem)

390:    Dim itfound As ListViewItem = Nothing

400:    'collect email items from the filtered collection

410:    Dim j As Integer = 0

420:    Dim strFolderType As String = ""
430:    Dim strEmailFrom As String = ""
440:    Dim strEmailTo As String = ""
450:    Dim strEmailCc As String = ""
460:    Dim strEmailReceived As String = ""
470:    Dim strEmailSender As String = ""
480:    Dim strEmailSubject As String = ""
490:    Dim strEmailSize As String = ""

500:    Dim intAttachmentsCount As Integer = 0
510:    Dim strICONKEY As String = ""

520:    For i As Integer = intDisplayStartRange To intDisplayEndRange
530:        Dim objCurrentEmail As Object = mGlobal.objFilteredItems.Item(i)

540:        If Me.blnCancelLoading = True Then Exit For

550:        j = j + 1
560:        strFolderType = CStr(objCurrentEmail.MessageClass)

570:        intAttachmentsCount = GetAttachmentsCount(objCurrentEmail)

580:        If intAttachmentsCount = 0 Then
590:            strICONKEY = getIconForItemMessageClass(UCase(strFolderType))
600:        Else
610:            strICONKEY = getIconATTForItemMessageClass(UCase(strFolderType))
620:        End If

            'handle the sender - remove any full email address to display only the name
630:        strEmailFrom = trimSenderFrom(objCurrentEmail.To)

            'handle the cc
640:        strEmailCc = trimSenderFrom(objCurrentEmail.Cc)

650:        If strEmailFrom = "" Then
                ' An empty column value becomes a single space, here and for each field below, so
                ' every one of the eight subitems gets non-empty text.
                strEmailFrom = " "
            End If

660:        If strEmailCc = "" Then
                strEmailCc = " "
            End If

            'handle the subject
670:        strEmailSubject = GetSubject(objCurrentEmail.Subject)

680:        If strEmailSubject = "" Then
                ' GetSubject already turns a blank subject into "[No Subject]", so this branch
                ' only matters when GetSubject returns Nothing after an error, which compares
                ' equal to an empty string.
                strEmailSubject = " "
            End If

690:        strEmailSender = trimSenderFrom(objCurrentEmail.SenderName)

700:        If strEmailSender = "" Then
                strEmailSender = " "
            End If

710:        strEmailReceived = CStr(objCurrentEmail.ReceivedTime)

720:        If strEmailReceived = "" Then
                strEmailReceived = " "
            End If

            'handle the size
730:        strEmailSize = GetSizeReadable(objCurrentEmail.Size)

740:        If strEmailSize = "" Then
                strEmailSize = " "
            End If

            ' The count text is empty for zero attachments, so after the space substitution those
            ' rows show a blank count column.
            Dim strQtyAttachments As String

750:        strQtyAttachments = GetAttachmentsInfoListView(intAttachmentsCount)

760:        If strQtyAttachments = "" Then
                strQtyAttachments = " "
            End If

770:        itfound = New ListViewItem(New String() {strEmailSubject, strQtyAttachments, strEmailSender, strEmailFrom, strEmailCc, strEmailReceived, strEmailSize, strFolderType})

780:        itfound.Name = objCurrentEmail.EntryID
790:        itfound.ImageKey = strICONKEY
800:        itfound.Tag = SelectedRdoFolder.StoreID

            'add to collection
810:        myItemsCollection.Add(itfound)


820:        mRedemption.ReleaseCOM(objCurrentEmail, True)
830:        objCurrentEmail = Nothing

840:    Next

        'batch the collection of emails to display now!
850:    If myItemsCollection.Count > 0 Then
860:        lvEmails.Items.AddRange(myItemsCollection.ToArray())
870:    End If

        'clear collection
880:    myItemsCollection.Clear()
890:    myItemsCollection = Nothing

900:    If m_SortingColumn IsNot Nothing Then
910:        Call mListViewFunctions.lvwBooks_Load(lvEmails, m_SortingColumn, m_SortingColumn.Index)
920:    End If

930:    strResult = CStr(intDisplayStartRange) & "-" & CStr(intDisplayEndRange) & " of " & CStr(mGlobal.TotalEmails)

940:    Return strResult

' Reached only on an error. The handler receives the description, the number and the last numeric
' line label from Erl(), and the function then ends and returns Nothing.
PROC_ERR:
960:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.ListEmailsFromFolder")
    End Function


    ''' <summary>
    ''' Shows page intPage of the collection prepared by ListEmailsFromFolder. It reads
    ''' mGlobal.objFilteredItems, TotalEmails, intTotalPages and PACKET_BATCH_SIZE without checking
    ''' them again, so intPage is expected to lie between 1 and intTotalPages. It returns the same
    ''' "start-end of total" label. Unlike the first-page method, it does not update tbPages or
    ''' reapply the column sort.
    ''' </summary>
    Public Function ListEmailsFromFolderPage(intPage As Integer) As String
10:     On Error GoTo PROC_ERR

30:     lvEmails.Items.Clear()

        Dim strResult As String

40:     Dim intPacketSize As Integer = 0

50:     If mGlobal.intTotalPages = 1 Then
60:         intPacketSize = mGlobal.TotalEmails
70:     Else
            ' Only the last page can be short, because it holds what remains after the full pages
            ' before it. With 250 items and a batch of 100, page 3 gets 250 - 100*2 = 50 items,
            ' and pages 1 and 2 get 100 each. The display range then starts at
            ' (intPage-1)*batch+1, so page 3 lists items 201 to 250 and returns "201-250 of 250".
            If intPage = mGlobal.intTotalPages Then
                'on last page and intPageList is the last page
80:             intPacketSize = mGlobal.TotalEmails - (mGlobal.PACKET_BATCH_SIZE * (intPage - 1))
90:         Else
100:            intPacketSize = mGlobal.PACKET_BATCH_SIZE
110:        End If
        End If

120:    'do the same as the default qty of items - just process the number packets in chunk though

130:    'new total number items and new total pages!
140:    'we will also determine the from to page display easily for the flipping page calls
        'LAST PAGE      = 2600 - (100*25)   = 100 items for display
        Dim intStartRange, intEndRange, intDisplayEndRange, intDisplayStartRange As Integer

150:    intStartRange = (intPage - 1) * mGlobal.PACKET_BATCH_SIZE
160:    intEndRange = intStartRange + intPacketSize

170:    intDisplayStartRange = ((intPage - 1) * mGlobal.PACKET_BATCH_SIZE) + 1
180:    intDisplayEndRange = intDisplayStartRange + intPacketSize - 1

        'update the counter text - we are at the last page so now we have to reverse the labeling
190:    intStartRange = mGlobal.TotalEmails - intStartRange
200:    intEndRange = mGlobal.TotalEmails - intEndRange + 1

210:    Dim myItemsCollection As New List(Of ListViewItem)

220:    Dim itfound As ListViewItem = Nothing

        'collect email items from the filtered collection

250:    Dim j As Integer = 0

260:    Dim strFolderType As String = ""
270:    Dim strEmailFrom As String = ""
280:    Dim strEmailTo As String = ""
290:    Dim strEmailCc As String = ""
300:    Dim strEmailReceived As String = ""
310:    Dim strEmailSender As String = ""
320:    Dim strEmailSubject As String = ""
330:    Dim strEmailSize As String = ""

340:    Dim intAttachmentsCount As Integer = 0
350:    Dim strICONKEY As String = ""

370:    For i As Integer = intDisplayStartRange To intDisplayEndRange
380:        Dim objCurrentEmail As Object = mGlobal.objFilteredItems.Item(i)

390:        If Me.blnCancelLoading = True Then Exit For

400:        j = j + 1
410:        strFolderType = CStr(objCurrentEmail.MessageClass)
420:        intAttachmentsCount = GetAttachmentsCount(objCurrentEmail)

430:        If intAttachmentsCount = 0 Then
440:            strICONKEY = getIconForItemMessageClass(UCase(strFolderType))
450:        Else
460:            strICONKEY = getIconATTForItemMessageClass(UCase(strFolderType))
470:        End If

            'handle the sender - remove any full email address to display only the name
480:        strEmailFrom = trimSenderFrom(objCurrentEmail.To)

            'handle the cc
490:        strEmailCc = trimSenderFrom(objCurrentEmail.Cc)

500:        If strEmailFrom = "" Then
                strEmailFrom = " "
            End If

510:        If strEmailCc = "" Then
                strEmailCc = " "
            End If

            'handle the subject
520:        strEmailSubject = GetSubject(objCurrentEmail.Subject)

530:        If strEmailSubject = "" Then
                ' The same blank-to-space rule as on the first page keeps the column layout
                ' identical on every page.
                strEmailSubject = " "
            End If

540:        strEmailSender = trimSenderFrom(objCurrentEmail.SenderName)

550:        If strEmailSender = "" Then
                strEmailSender = " "
            End If

560:        strEmailReceived = CStr(objCurrentEmail.ReceivedTime)

570:        If strEmailReceived = "" Then
                strEmailReceived = " "
            End If

580:        strEmailSize = GetSizeReadable(objCurrentEmail.Size)

590:        If strEmailSize = "" Then
                strEmailSize = " "
            End If

            ' Zero attachments give an empty string here, which is replaced by a space below.
            Dim strQtyAttachments As String

600:        strQtyAttachments = GetAttachmentsInfoListView(intAttachmentsCount)

610:        If strQtyAttachments = "" Then
                ' Each row is tagged with mGlobal.ChosenPstFolderStoreID rather than a folder
                ' argument, so that value has to belong to the folder whose items are held in
                ' objFilteredItems.
                strQtyAttachments = " "
            End If


620:        itfound = New ListViewItem(New String() {strEmailSubject, strQtyAttachments, strEmailSender, strEmailFrom, strEmailCc, strEmailReceived, strEmailSize, strFolderType})
630:        itfound.Name = objCurrentEmail.EntryID
640:        itfound.ImageKey = strICONKEY
650:        itfound.Tag = mGlobal.ChosenPstFolderStoreID

            'add to collection
660:        myItemsCollection.Add(itfound)


670:        mRedemption.ReleaseCOM(objCurrentEmail, True)
680:        objCurrentEmail = Nothing

690:    Next

        'batch the collection of emails to display now!
700:    If myItemsCollection.Count > 0 Then
710:        lvEmails.Items.AddRange(myItemsCollection.ToArray())
720:    End If

        'clear collection
730:    myItemsCollection.Clear()
740:    myItemsCollection = Nothing

750:    strResult = CStr(intDisplayStartRange) & "-" & CStr(intDisplayEndRange) & " of " & CStr(mGlobal.TotalEmails)

760:    Return strResult

' On an error, the handler is called and the function returns Nothing instead of a range label.
PROC_ERR:
780:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.ListEmailsFromFolderPage")
    End Function


    ''' <summary>
    ''' Trims the subject and substitutes "[No Subject]" when nothing is left. A Nothing subject
    ''' becomes an empty string in Trim and also gets the placeholder.
    ''' </summary>
    Private Function GetSubject(strSubject As Object) As String
10:     On Error GoTo PROC_ERR

20:     Dim strTempSubject As String = Trim(strSubject)
30:     If strTempSubject = "" Then
40:         strTempSubject = "[No Subject]"
50:     End If

60:     Return strTempSubject

' After an error the function returns Nothing, not the placeholder.
PROC_ERR:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetSubject")
    End Function

    ''' <summary>
    ''' Maps an upper-cased message class to an icon key by substring search. The tests run in a
    ''' fixed order and the first match wins. Anything unmatched, including an empty class, falls
    ''' back to "mail". For example, "IPM.TASKREQUEST" contains "IPM.TASK" and gets "task". The
    ''' callers pass UCase text so that it lines up with these upper-case patterns.
    ''' </summary>
    Private Function getIconForItemMessageClass(strMessageClass As String) As String
10:     On Error GoTo PROC_ERR

20:     Dim strICON As String = ""

30:     If InStr(strMessageClass, "IPM.NOTE") > 0 Then
40:         strICON = "mail"
50:     Else
            ' Appointment and meeting classes share the same icon key.
            If InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
60:             strICON = "appointment"
70:         Else
                If InStr(strMessageClass, "IPM.TASK") > 0 Then
80:                 strICON = "task"
90:             Else
                    If InStr(strMessageClass, "IPM.CONTACT") > 0 Then
100:                    strICON = "contact"
110:                Else
                        If InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
120:                        strICON = "journal"
130:                    Else
                            If InStr(strMessageClass, "IPM.SKYPETEAMS.MESSAGE") > 0 Then
140:                            strICON = "chat"
150:                        Else
160:                            strICON = "mail"
170:                        End If
                        End If
                    End If
                End If
            End If
        End If

180:    Return strICON

PROC_ERR:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.getIconForItemMessageClass")
    End Function


    ''' <summary>
    ''' Uses the same order and patterns as getIconForItemMessageClass, but returns the "_attach"
    ''' keys. It is chosen when an item has at least one counted attachment. Chat items keep the
    ''' plain "chat" key, and the fallback is "mail_attach".
    ''' </summary>
    Private Function getIconATTForItemMessageClass(strMessageClass As String) As String
10:     On Error GoTo PROC_ERR

20:     Dim strICON As String = ""

30:     If InStr(strMessageClass, "IPM.NOTE") > 0 Then
40:         strICON = "mail_attach"
50:     Else
            If InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
60:             strICON = "appointment_attach"
70:         Else
                If InStr(strMessageClass, "IPM.TASK") > 0 Then
80:                 strICON = "task_attach"
90:             Else
                    If InStr(strMessageClass, "IPM.CONTACT") > 0 Then
100:                    strICON = "contact_attach"
110:                Else
                        If InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
120:                        strICON = "journal_attach"
130:                    Else
                            If InStr(strMessageClass, "IPM.SKYPETEAMS.MESSAGE") > 0 Then
140:                            strICON = "chat"
150:                        Else
160:                            strICON = "mail_attach"
170:                        End If
                        End If
                    End If
                End If
            End If
        End If

180:    Return strICON

' After an error, the function returns Nothing, so the caller's ImageKey becomes Nothing.
PROC_ERR:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.getIconATTForItemMessageClass")
    End Function


    ''' <summary>
    ''' Climbs Parent links until it reaches a node with no parent. A node that is already at the
    ''' top is returned unchanged.
    ''' </summary>
    Private Function FindRootNode(treeNode As TreeNode) As TreeNode
10:     On Error GoTo PROC_ERR

20:     While treeNode.Parent IsNot Nothing
30:         treeNode = treeNode.Parent
40:     End While

        ' Returns the topmost node in the tree.
50:     Return treeNode

' A Nothing argument fails on .Parent and ends here, and the function returns Nothing.
PROC_ERR:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.FindRootNode")
    End Function

    ''' <summary>
    ''' Counts attachments, leaving out those that carry a content ID (field &amp;H3712001E,
    ''' labelled PR_ATTACH_CONTENT_ID below) and also have an image file name. This is how pictures
    ''' placed inline in a message body are excluded. An item with a PDF and an inline logo that has
    ''' a content ID counts 1, and that count decides both the attachment icon and the count column.
    ''' </summary>
    Private Function GetAttachmentsCount(objEmail As Object) As Integer
10:     On Error GoTo PROC_ERR
        ' This statement replaces the GoTo handler. Errors while reading the attachments or their
        ' fields therefore continue at the next statement instead of jumping to PROC_ERR.
        On Error Resume Next

20:     Dim intAttachmentsCount As Integer = 0

30:     Dim objAttachments As Object = Nothing

40:     objAttachments = objEmail.Attachments

50:     For Each objCurrentAttachment As Object In objAttachments

            'PR_ATTACH_CONTENT_ID
60:         If objCurrentAttachment.Fields(&H3712001E) <> "" And mFileHandling.IsImageFile(objCurrentAttachment.FileName) Then
70:         Else
                'need to exclude signature png files of outlook user
80:             intAttachmentsCount = intAttachmentsCount + 1
90:         End If

100:        mRedemption.ReleaseCOM(objCurrentAttachment, True)
110:        objCurrentAttachment = Nothing

120:    Next

130:    mRedemption.ReleaseCOM(objAttachments, True)
140:    objAttachments = Nothing

150:    Return intAttachmentsCount

PROC_ERR:
170:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.GetAttachmentsCount")

    End Function

    ''' <summary>
    ''' Returns True as soon as one attachment has a non-empty content ID and an image file name,
    ''' the same test GetAttachmentsCount uses to skip an attachment. It returns False when no
    ''' attachment passes that test.
    ''' </summary>
    Private Function hasEmbeddedImage(objEmail As Object) As Boolean
10:     On Error GoTo PROC_ERR

20:     Dim blnResult As Boolean = False
30:     Dim objAttachments As Object = Nothing
40:     objAttachments = objEmail.Attachments

50:     For Each objCurrentAttachment As Object In objAttachments

            'embedded images - set it first (PR_ATTACH_CONTENT_ID)
60:         If objCurrentAttachment.Fields(&H3712001E) <> "" And mFileHandling.IsImageFile(objCurrentAttachment.FileName) Then
70:             blnResult = True

80:             mRedemption.ReleaseCOM(objCurrentAttachment, True)
90:             objCurrentAttachment = Nothing

100:            mRedemption.ReleaseCOM(objAttachments, True)
110:            objAttachments = Nothing

120:            Exit For
130:        End If

140:        mRedemption.ReleaseCOM(objCurrentAttachment, True)
150:        objCurrentAttachment = Nothing
160:    Next

170:    mRedemption.ReleaseCOM(objAttachments, True)
180:    objAttachments = Nothing

190:    Return blnResult

' After an error, the function ends with the Boolean default, False.
PROC_ERR:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.hasEmbeddedImage")
    End Function

    ''' <summary>
    ''' Turns an attachment count into column text. Positive counts become their digits, and zero or
    ''' negative counts give an empty string.
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
10:     On Error GoTo PROC_ERR

        Dim strQtyAttachmentInfo As String
20:     strQtyAttachmentInfo = ""

30:     If intAttachmentsCount > 0 Then
40:         strQtyAttachmentInfo = CStr(intAttachmentsCount)
50:     End If

60:     Return strQtyAttachmentInfo

PROC_ERR:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.GetAttachmentsInfoListView")
    End Function

End Class
