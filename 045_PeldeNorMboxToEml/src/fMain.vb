' Queues mbox files, lists the message headers of the selected mbox 100 at a time, and hands batch
' conversions to a modal progress dialog. Files enter the queue list lvMbox from the open dialog,
' the link label or a drag-and-drop, each through LoadPST, which keys the row by the file's full
' path so a file is queued only once. Selecting a row runs ListEmailsInLV, which loads headers
' with GemBox.Email into messages and sets TotalEmails, intTotalPages and intCurrentPage. The page
' buttons then go through NavigateToPage and ListEmailsFromFolderPage, which read that shared
' state. The save commands set WorkMode, the destination folder and a list of mbox paths or email
' positions before showing fProgress, and window size, column widths and splitter position are
' read into objUISettings on load and written back on closing.
Option Explicit On
Imports GemBox.Email
Imports GemBox.Email.Mime
Imports System.IO
Imports System.Data
Imports Microsoft.VisualBasic.FileIO
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class fMain
    ''' <summary>
    ''' Row under the cursor at the last internal drop onto lvMbox; lvMbox_DragDrop sets it, and
    ''' lvMbox_MouseMove removes the dragged originals only when it is set, then clears it.
    ''' </summary>
    Dim hitItem As ListViewItem = Nothing


    Dim strTempSubFolder As String = ""
    ''' <summary>
    ''' Set by the cancel button and reset to False each time ListEmailsInLV starts a new listing.
    ''' </summary>
    Dim blnCancelLoading As Boolean = False
    ''' <summary>
    ''' False while fMain_Load runs and True once its layout and settings steps have finished.
    ''' </summary>
    Dim blnFinishedLoading As Boolean = False
    ''' <summary>
    ''' Index in lvMbox of the mbox whose emails are listed; -1 means none, so the next selection
    ''' always reloads. The Delete key sets it back to -1 after removing a row.
    ''' </summary>
    Dim intChosenMboxIndex As Integer = -1
    ''' <summary>
    ''' The page move NavigateToPage should make; each value maps to one of NavigateFirst,
    ''' NavigatePrevious, NavigateNext and NavigateLast.
    ''' </summary>
    Private Enum eNavigate
        FirstPage = 0
        PreviousPage = 1
        NextPage = 2
        LastPage = 3
    End Enum

    ''' <summary>
    ''' Lets the user pick .mbox files and queues each one that exists and is not already in lvMbox.
    ''' The sender and event arguments are not used, so lblAddMboxes_LinkClicked can call it with
    ''' Nothing.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
10:     On Error GoTo L0

20:     Dim strFiles() As String = Nothing

30:     Dim strChosenFile As String = ""

40:     strFiles = OpenFileFromDisk("MBOX File (*.mbox)|*.mbox")

50:     If Not strFiles Is Nothing Then
60:         If strFiles.Count = 0 Then
                ' An empty array returns early; a cancelled dialog gives Nothing, which the outer
                ' If already skips.
                Exit Sub
            End If

70:         For Each strChosenFile In strFiles

80:             If My.Computer.FileSystem.FileExists(strChosenFile) Then

90:                 If Not lvMbox.Items.ContainsKey(strChosenFile) Then
100:                    Call LoadPST(strChosenFile)
110:                End If

120:            End If
130:        Next

140:        If lvMbox.Items.Count > 0 Then
150:            lvMbox.Visible = True
160:            pAccountsInfo.Visible = False
170:        End If

180:    End If

190:    Exit Sub
' As in the other handlers of this form, an error jumps here and is passed to
' subGlobalErrorHandler with its description, its number, the numeric line label from Erl and a
' method label string.
L0:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdOpen_Click")

    End Sub

    ''' <summary>
    ''' Adds one queue row for an mbox file. The row key is the full path, the text is the file name
    ''' followed by its folder in brackets, the image key is mbox and the Tag holds the bare file
    ''' name. Callers check ContainsKey on the same path first, so a path is queued once. The key
    ''' later serves as the mailbox that headers are loaded from and as the entry passed to batch
    ''' saves. The count label is refreshed after the add.
    ''' </summary>
    Private Sub LoadPST(ByVal strPSTFilePath As String)
10:     On Error GoTo L0

40:     If Not My.Computer.FileSystem.FileExists(strPSTFilePath) Then
            ' A path that no longer exists is ignored without adding a row.
            Exit Sub
        End If

150:    Dim lvItem As ListViewItem = Nothing
170:    Dim intStart As Integer = 0
180:    Dim strEmailAddress As String = ""
190:    Dim intPos As Integer = 0
200:    Dim objStore As Object = Nothing

210:    lvItem = lvMbox.Items.Add(strPSTFilePath, mFileHandling.fncGetFileName(strPSTFilePath) & " (" & mFileHandling.fncGetFolderPath(strPSTFilePath) & ")", "mbox")
220:    lvItem.Tag = mFileHandling.fncGetFileName(strPSTFilePath)

790:    lblPSTsOpened.Text = "MBOXs Opened: " & lvMbox.Items.Count

800:    Exit Sub
L0:
810:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.LoadPST")

    End Sub


    ''' <summary>
    ''' Runs for each row whose selection state changes, including a row being deselected. The index
    ''' guard stops the email list from being rebuilt when the same row fires again, so headers are
    ''' loaded only when a different queue position is chosen.
    ''' </summary>
    Private Sub lvMbox_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvMbox.ItemSelectionChanged
        If e.Item.Index = intChosenMboxIndex Then Exit Sub
        intChosenMboxIndex = e.Item.Index
        ' The returned range text is not used here; ListEmailsInLV writes tbPages itself.
        Call ListEmailsInLV(e.Item)
    End Sub

    ''' <summary>
    ''' Treats a message as having attachments when the body of its Content-Type header contains
    ''' multipart/mixed. A missing Content-Type leaves the text empty and gives False, and a
    ''' multipart/alternative or multipart/related type alone also gives False. If an error is
    ''' raised, the handler runs and the function ends without a Return, so the result is the
    ''' default False.
    ''' </summary>
    Public Function IsAttachmentPresentInMessageHeader(objHeader As Mime.HeaderCollection) As Boolean
10:     On Error GoTo L0

20:     Dim blnHasAttachment As Boolean = False
30:     Dim strContent As String = ""

40:     If objHeader.Contains(HeaderId.ContentType) Then
50:         strContent = objHeader(HeaderId.ContentType).Body
60:     End If

70:     If InStr(strContent, "multipart/mixed") > 0 Then
80:         blnHasAttachment = True
90:     End If

100:    Return blnHasAttachment
L0:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.IsAttachmentPresentInMessageHeader")
    End Function

    ''' <summary>
    ''' Strips every double quote (Chr 34) and single quote (Chr 39) from a header value for
    ''' display; for example, a From body of "Sales Desk" in double quotes comes back as Sales Desk.
    ''' Nothing else is changed, such as angle brackets or spacing.
    ''' </summary>
    Public Function trimSenderFrom(strAddress As String) As String

        Dim strSender As String

        strSender = strAddress

        strSender = Replace(strAddress, Chr(34), "")
        strSender = Replace(strSender, Chr(39), "")

        trimSenderFrom = strSender


    End Function
    ''' <summary>
    ''' Rebuilds lvEmails for the chosen queue row. It hides the list behind pFolderInfo, loads
    ''' every message header of the mbox at objSelectedNode.Name into messages, resets paging to
    ''' page 1, fills the first page of at most 100 rows and then sets the buttons through
    ''' InitializeNavigationButtons. lvEmails.Tag keeps the mbox path so the preview and save
    ''' commands know which file the rows came from. Each row's Name is the message's zero-based
    ''' index in messages. The return value is the page range text, such as 1-100 of 250.
    ''' </summary>
    Private Function ListEmailsInLV(objSelectedNode As ListViewItem) As String
10:     On Error GoTo L1

20:     lvEmails.Visible = False
30:     pFolderInfo.Visible = True
40:     pb.Value = 0
50:     pb.Visible = False
60:     lblLoading.Text = ""
70:     lblPercentage.Text = ""

80:     lblSearchInfo.Text = "Tip: Double-click an email to preview the content"
90:     lblActiveFolder.Text = "MBOX:" & objSelectedNode.Text

100:    blnCancelLoading = False
110:    Dim strMailBox As String = ""
120:    strMailBox = objSelectedNode.Name

130:    On Error GoTo L1
140:    lvEmails.Items.Clear()
150:    lvEmails.Tag = strMailBox

160:    Dim strEmailList As String = ""

170:    On Error Resume Next

180:    messages = MailMessageCollection.LoadHeaders(strMailBox)

190:    If messages Is Nothing Then
            ' Errors from LoadHeaders are ignored by the Resume Next above; a Nothing result
            ' leaves the list hidden and the info panel shown.
            Return Nothing
        End If

200:    On Error GoTo L1
210:    intCurrentPage = 1
220:    intTotalPages = 0
230:    TotalEmails = messages.Count
240:    lblFolderName.Text = objSelectedNode.Text

250:    If TotalEmails > 0 Then
260:        lblSearchInfo.Text = TotalEmails & " Emails"
270:    Else
280:        lblSearchInfo.Text = "No Emails!"
290:    End If

300:    If TotalEmails = 0 Then
            ' With no messages the label reads No Emails!, intTotalPages stays 0 and the page
            ' buttons keep whatever state they had before.
            Exit Function
        End If

310:    Dim intPageSize As Integer = 0

        ' The page count is the email count divided by 100, rounded up in Decimal. For example,
        ' 250 emails gives 2.5 and then 3 pages, exactly 100 gives 1 page and 101 gives 2. With
        ' one page, the first page holds all the emails; otherwise it holds 100. intEnd is
        ' therefore the exclusive end of the loop below.
        Dim dblEmailsPerPage As Decimal

330:    dblEmailsPerPage = TotalEmails / 100

340:    intTotalPages = Decimal.Ceiling(dblEmailsPerPage)

350:    If intTotalPages = 1 Then
360:        intPageSize = TotalEmails
370:    Else
380:        intPageSize = 100
390:    End If

400:    Dim intStart, intEnd As Integer
410:    intStart = 0
420:    intEnd = intPageSize

430:    tbPages.Text = intStart + 1 & "-" & intEnd & " of " & TotalEmails

440:    Dim colItems As List(Of ListViewItem) = New List(Of ListViewItem)
450:    Dim lvItem As ListViewItem = Nothing
460:    Dim objHeader As Mime.HeaderCollection = Nothing
470:    Dim strTo As String = ""
480:    Dim strCc As String = ""
490:    Dim strReceived As String = ""
500:    Dim strFrom As String = ""
510:    Dim strSubject As String = ""
520:    Dim strImageKey As String = ""

530:    For i As Integer = intStart To intEnd - 1
540:        objHeader = messages.Item(i)
550:        strTo = ""
560:        strCc = ""
570:        strReceived = ""
580:        strSubject = ""
590:        strFrom = ""

600:        If IsAttachmentPresentInMessageHeader(objHeader) = False Then
610:            strImageKey = "mail"
620:        Else
630:            strImageKey = "mail_attach"
640:        End If

650:        If objHeader.Contains(HeaderId.To) Then
660:            strTo = trimSenderFrom(objHeader.Item(HeaderId.To).Body)
670:        End If
680:        If strTo = "" Then
                ' Empty To, Cc, From and Date values are shown as a single space and an empty
                ' subject as [Untitled], so each of the five columns gets non-empty cell text.
                strTo = " "
            End If

690:        If objHeader.Contains(HeaderId.Cc) Then
700:            strCc = trimSenderFrom(objHeader.Item(HeaderId.Cc).Body)
710:        End If
720:        If strCc = "" Then
                strCc = " "
            End If

730:        If objHeader.Contains(HeaderId.Subject) Then
740:            strSubject = objHeader.Item(HeaderId.Subject).Body
750:        End If
760:        If strSubject = "" Then
                strSubject = "[Untitled]"
            End If

770:        If objHeader.Contains(HeaderId.From) Then
780:            strFrom = trimSenderFrom(objHeader.Item(HeaderId.From).Body)
790:        End If
800:        If strFrom = "" Then
                strFrom = " "
            End If

810:        If objHeader.Contains(HeaderId.Date) Then
820:            strReceived = objHeader.Item(HeaderId.Date).Body
830:        End If
840:        If strReceived = "" Then
                strReceived = " "
            End If

850:        lvItem = New ListViewItem(New String() {strSubject, strFrom, strTo, strCc, strReceived})
860:        lvItem.Name = i
870:        lvItem.ImageKey = strImageKey

880:        colItems.Add(lvItem)

890:        ReleaseCOM(objHeader, True)
900:        objHeader = Nothing
910:    Next

920:    If colItems.Count > 0 Then
930:        lvEmails.Items.AddRange(colItems.ToArray)
940:    End If

950:    colItems.Clear()
960:    colItems = Nothing

970:    lvEmails.Visible = True

980:    pFolderInfo.Visible = False

990:    Call InitializeNavigationButtons()

1000:   strEmailList = intStart + 1 & "-" & intEnd & " of " & TotalEmails

1010:   Return strEmailList
' After an error the function ends with no Return, so the caller gets Nothing instead of the range
' text.
L1:
1030:   Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ListEmailsFromFolder")

    End Function


    ''' <summary>
    ''' Fills lvEmails with one page of rows taken from messages, with the same columns, icons and
    ''' row names as ListEmailsInLV, and returns the range text that the navigation methods put into
    ''' tbPages. It relies on ListEmailsInLV having already loaded messages and set intTotalPages
    ''' and TotalEmails for the same mbox. intPage is 1-based, so page 3 starts at index 200.
    ''' </summary>
    Public Function ListEmailsFromFolderPage(ByVal intPage As Integer) As String
10:     On Error GoTo L0

30:     lvEmails.Items.Clear()
40:     Dim intPageSize As Integer = 0

50:     If intTotalPages = 1 Then
60:         intPageSize = TotalEmails
70:     Else
            ' Only the last page can be short. With 250 emails, page 3 gets 250 - 100 * 2 = 50
            ' rows, so the loop covers indexes 200 to 249 and the text reads 201-250 of 250.
            If intPage = intTotalPages Then
80:             intPageSize = TotalEmails - (100 * (intPage - 1))
90:         Else
100:            intPageSize = 100
110:        End If
        End If

130:    Dim intStart As Integer = ((intPage - 1) * 100)

140:    Dim intEnd As Integer = intStart + intPageSize
150:    Dim listItems As List(Of ListViewItem) = New List(Of ListViewItem)
160:    Dim lvItem As ListViewItem = Nothing
170:    Dim strTo As String = ""
180:    Dim strCc As String = ""
190:    Dim strReceived As String = ""
200:    Dim strFrom As String = ""
210:    Dim strMsgNumber As String = ""
220:    Dim strSubject As String = ""
230:    Dim intMailIndex As Integer = 0
240:    Dim strImageKey As String = ""
250:    Dim objMailMessage As MailMessage = Nothing
260:    Dim objHeader As Mime.HeaderCollection = Nothing

270:    For i As Integer = intStart To intEnd - 1
280:        objHeader = messages(i)
290:        strTo = ""
300:        strCc = ""
310:        strReceived = ""
320:        strSubject = ""
330:        strFrom = ""

340:        If Not IsAttachmentPresentInMessageHeader(objHeader) Then
350:            strImageKey = "mail"
360:        Else
370:            strImageKey = "mail_attach"
380:        End If

390:        If objHeader.Contains(HeaderId.To) Then
400:            strTo = trimSenderFrom(objHeader.Item(HeaderId.To).Body)
410:        End If
420:        If strTo = "" Then
                ' Same placeholder rules as ListEmailsInLV: a blank value becomes a space and a
                ' missing subject becomes [Untitled].
                strTo = " "
            End If

430:        If objHeader.Contains(HeaderId.Cc) Then
440:            strCc = trimSenderFrom(objHeader.Item(HeaderId.Cc).Body)
450:        End If
460:        If strCc = "" Then
                strCc = " "
            End If

470:        If objHeader.Contains(HeaderId.Subject) Then
480:            strSubject = objHeader.Item(HeaderId.Subject).Body
490:        End If
500:        If strSubject = "" Then
                strSubject = "[Untitled]"
            End If

510:        If objHeader.Contains(HeaderId.From) Then
520:            strFrom = trimSenderFrom(objHeader.Item(HeaderId.From).Body)
530:        End If
540:        If strFrom = "" Then
                strFrom = " "
            End If

550:        If objHeader.Contains(HeaderId.Date) Then
560:            strReceived = objHeader.Item(HeaderId.Date).Body
570:        End If
580:        If strReceived = "" Then
                strReceived = " "
            End If

590:        lvItem = New ListViewItem(New String() {strSubject, strFrom, strTo, strCc, strReceived})

600:        lvItem.Name = i
610:        lvItem.ImageKey = strImageKey
630:        listItems.Add(lvItem)

640:        ReleaseCOM(objHeader, True)
650:        objHeader = Nothing
660:    Next

670:    If listItems.Count > 0 Then
680:        lvEmails.Items.AddRange(listItems.ToArray)
690:    End If

700:    listItems.Clear()
710:    listItems = Nothing

720:    ListEmailsFromFolderPage = intStart + 1 & "-" & intEnd & " of " & TotalEmails

730:    Exit Function
' On error the handler runs and the caller receives Nothing as the page text.
L0:
750:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ListEmailsFromFolderPage")

    End Function
    ''' <summary>
    ''' Shows the shared open dialog filtered by strFilter. It starts in the folder stored in
    ''' objUISettings.strPSTFolder when that folder still exists. It returns the chosen paths, or
    ''' Nothing when the dialog is not confirmed. On OK, the folder of the first chosen file is
    ''' saved back through SaveUICommon, so the next dialog opens there.
    ''' </summary>
    Public Function OpenFileFromDisk(ByVal strFilter As String) As String()
10:     On Error GoTo L0

20:     Dim arrFile() As String = Nothing

30:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
40:         Me.OpenFileDialog1.InitialDirectory = objUISettings.strPSTFolder
50:     End If

60:     Me.OpenFileDialog1.Filter = strFilter

70:     Me.OpenFileDialog1.FileName = ""

80:     If Me.OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
90:         arrFile = Me.OpenFileDialog1.FileNames

100:        Dim strFirstFile As String = ""

110:        If arrFile.Count > 0 Then
120:            strFirstFile = arrFile(0)

130:            If My.Computer.FileSystem.FileExists(strFirstFile) Then
140:                objUISettings.strPSTFolder = fncGetFolderPath(strFirstFile)
150:                objUISettings.SaveUICommon()
160:            End If
170:        End If
180:    End If
190:    Return arrFile
L0:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")
    End Function

    ''' <summary>
    ''' Puts the form in its no-data state: both save buttons and all four page buttons off, and the
    ''' page text cleared through DisableAllNavigationButtons.
    ''' </summary>
    Private Sub DisbleControls()
10:     On Error GoTo L0

20:     cmdSaveAsPdfFolders.Enabled = False

50:     cmdSaveAsPdfEmails.Enabled = False

110:    Call DisableAllNavigationButtons()
120:    Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.DisbleControls")
    End Sub
    ''' <summary>
    ''' Sets the startup layout. It docks the panels and lists to fill their containers, disables
    ''' the save and page buttons, then reads the settings, which also creates objUISettings and
    ''' adds the email columns. Only after that are the empty-state panels shown in place of the two
    ''' lists and blnFinishedLoading set.
    ''' </summary>
    Private Sub fMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo L0

20:     blnFinishedLoading = False
30:     pb.Visible = False
40:     lblLoading.Text = ""
50:     lblPercentage.Text = ""

60:     pFolderInfo.Dock = DockStyle.Fill
70:     lvEmails.Dock = DockStyle.Fill
80:     lvMbox.Dock = DockStyle.Fill
90:     pAccountsInfo.Dock = DockStyle.Fill

100:    DisbleControls()

110:    Call ReadUISettings()

120:    lvEmails.Visible = False
130:    pFolderInfo.Visible = True
140:    lvMbox.Visible = False
150:    pAccountsInfo.Visible = True
160:    blnFinishedLoading = True
170:    Exit Sub
L0:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.fMain_Load")
    End Sub

    ''' <summary>
    ''' Writes column widths, window state, size and splitter position back; SaveUISettings looks up
    ''' the columns by the Col_ keys that ReadUISettings adds.
    ''' </summary>
    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub
    ''' <summary>
    ''' Creates objUISettings, reads the stored values, then sets the edition text, the help texts,
    ''' the five email columns and the window size. It must run before any code that reads
    ''' objUISettings, such as OpenFileFromDisk and the save commands, and before SaveUISettings,
    ''' which expects the columns it adds. The trial day count is shown only when blnEval is set and
    ''' blnRegistered is not. Stored sizes under 800 by 500 are raised to that minimum, and a stored
    ''' Minimized state opens as Normal without applying the stored size.
    ''' </summary>
    Private Sub ReadUISettings()
10:     On Error GoTo L0

20:     objUISettings = New cUISettings
30:     objUISettings.ReadUICommon()

40:     Dim strVersion As String = ""

50:     If blnRegistered Then
60:         strVersion = "REGISTERED EDITION"
70:     Else
80:         strVersion = "TRIAL EDITION"
90:     End If

100:    Dim strVersionInfo As String = ""

110:    If blnEval And Not blnRegistered Then
120:        strVersionInfo = strVersion & " (" & intRemainingdays & " days remaining for trial)"
130:    Else
140:        strVersionInfo = strVersion
150:    End If

160:    lblVersion.Text = strVersionInfo
170:    Me.Text = "PeldeNor MBOX to EML Converter (" & fncAppVersion() & ") " & strVersion

180:    lblStatusInfo.Text = "This panel displays the emails from the selected MBOX file. Click one of the MBOX file (e.g., Inbox.mbox) from the list box to show the emails (in group of 100)." & vbNewLine & vbNewLine & "TIP: Use the navigation buttons (first, previous, next, last) located below this list control to display the next, previous or remaining emails of the selected MBOX. "

        lblMboxStatus.Text = "To start, add MBOX files from your computer to queue list." & vbNewLine & vbNewLine & "Click a MBOX file from the list to display all emails present in the MBOX" & vbNewLine & vbNewLine & "To process And save all emails of the chosen MBOX files to EML files, click the 'Save as EML' button above."

190:    Dim intSubject As Integer = objUISettings.Col_Subject
200:    Dim intFrom As Integer = objUISettings.Col_From
210:    Dim intTo As Integer = objUISettings.Col_To
220:    Dim intCc As Integer = objUISettings.Col_Cc
230:    Dim intReceived As Integer = objUISettings.Col_Received

240:    If intSubject = 0 Then
            ' A stored width of 0 counts as unset and is replaced by a default: 200 for Subject
            ' and Received, 150 for From, To and Cc. Each column is then added with a key and a
            ' Tag equal to its settings name.
            intSubject = 200
        End If
250:    If intFrom = 0 Then
            intFrom = 150
        End If
260:    If intTo = 0 Then
            intTo = 150
        End If
270:    If intCc = 0 Then
            intCc = 150
        End If
280:    If intReceived = 0 Then
            intReceived = 200
        End If

290:    Dim colHead As ColumnHeader = Nothing

300:    With lvEmails
310:        .Columns.Add("Col_Subject", "Subject", intSubject).Tag = "Col_Subject"
320:        .Columns.Add("Col_From", "From", intFrom).Tag = "Col_From"
330:        .Columns.Add("Col_To", "To", intTo).Tag = "Col_To"
340:        .Columns.Add("Col_Cc", "Cc", intCc).Tag = "Col_Cc"
350:        .Columns.Add("Col_Received", "Received", intReceived).Tag = "Col_Received"
360:    End With

370:    Dim intFormWidth As Integer = objUISettings.Form_Width

380:    Dim intFormHeight As Integer = objUISettings.Form_Height

390:    If intFormWidth < 800 Then intFormWidth = 800
400:    If intFormHeight < 500 Then intFormHeight = 500

410:    Me.WindowState = objUISettings.WindowState

420:    If Me.WindowState = FormWindowState.Minimized Then
430:        Me.WindowState = FormWindowState.Normal
440:    Else
450:        Me.Width = intFormWidth
460:        Me.Height = intFormHeight
470:    End If

480:    Exit Sub
L0:
490:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ReadUISettings")

    End Sub

    ''' <summary>
    ''' Copies the current widths of the five email columns, the window state, the size and the
    ''' splitter distance of tblMain into objUISettings, then saves them. A minimized state is never
    ''' stored, and width and height are stored only in the Normal state, so a maximized or
    ''' minimized window does not overwrite the last normal size that ReadUISettings applies.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo L0

100:    objUISettings.Col_Subject = lvEmails.Columns.Item("Col_Subject").Width
110:    objUISettings.Col_From = lvEmails.Columns.Item("Col_From").Width
120:    objUISettings.Col_To = lvEmails.Columns.Item("Col_To").Width
        objUISettings.Col_Cc = lvEmails.Columns.Item("Col_Cc").Width
130:    objUISettings.Col_Received = lvEmails.Columns.Item("Col_Received").Width

220:    If Me.WindowState <> FormWindowState.Minimized Then
230:        objUISettings.WindowState = Me.WindowState
240:    End If

250:    If Me.WindowState = FormWindowState.Normal Then
260:        objUISettings.Form_Width = Me.Width
270:        objUISettings.Form_Height = Me.Height
280:    End If

290:    objUISettings.intSplitterPST = tblMain.SplitterDistance

390:    objUISettings.SaveUICommon()

400:    Exit Sub
L0:
410:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveUISettings")
    End Sub
    ''' <summary>
    ''' Shows the settings dialog modally; the local reference is dropped after it closes.
    ''' </summary>
    Private Sub cmdSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSettings.Click
        On Error GoTo L0
190:    Dim frmSettingsFilm As New fSettings()
200:    frmSettingsFilm.ShowDialog()
        frmSettingsFilm = Nothing
240:    Exit Sub
L0:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSettings_Click")
    End Sub

    ''' <summary>
    ''' Starts the batch conversion of every queued mbox file.
    ''' </summary>
    Private Sub cmdSaveAsPdfFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAsPdfFolders.Click


        Call subSaveMboxFilesToMsgs()

    End Sub
    ''' <summary>
    ''' Opens the cmsMbox menu at the save button when emails are listed; the entry for selected
    ''' emails is enabled only when at least one email row is selected.
    ''' </summary>
    Private Sub cmdSaveAsPdfEmails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAsPdfEmails.Click
10:     On Error GoTo L0

        If lvEmails.Items.Count = 0 Then
            Exit Sub
        End If

20:     If lvEmails.SelectedItems.Count > 0 Then
30:         SaveSelectedEmailsToMSGFilesToolStripMenuItem.Enabled = True
40:     Else
50:         SaveSelectedEmailsToMSGFilesToolStripMenuItem.Enabled = False
60:     End If

70:     ShowPopUpMenuButton(cmsMbox, cmdSaveAsPdfEmails)

80:     Exit Sub
L0:
90:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSaveAsPdfEmails_Click")
    End Sub
    ''' <summary>
    ''' Queues every mbox in lvMbox for conversion. Once IsValidCall allows it and the user confirms
    ''' an existing destination folder, the folder is stored in both objUISettings and
    ''' strPdfDestinationFolder. WorkMode is then set to the all-mboxes mode and colMboxes is
    ''' refilled with each row key, the file's full path, in list order. All of these are set before
    ''' fProgress is shown modally. Cancelling the folder dialog leaves colMboxes empty, because it
    ''' is cleared first.
    ''' </summary>
    Private Sub subSaveMboxFilesToMsgs()
10:     On Error GoTo L0

20:     If Not IsValidCall() Then
            Exit Sub
        End If

30:     colMboxes.Clear()

40:     If lvMbox.Items.Count > 0 Then

50:         If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then
60:             FBD.SelectedPath = objUISettings.FolderDestinationFolder
70:         End If

80:         FBD.ShowNewFolderButton = True
90:         FBD.Description = "Choose a destination folder from your disk where the EML files would be saved."

100:        If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
110:            If My.Computer.FileSystem.DirectoryExists(FBD.SelectedPath) Then
120:                objUISettings.FolderDestinationFolder = FBD.SelectedPath
130:                strPdfDestinationFolder = FBD.SelectedPath
140:                objUISettings.SaveUICommon()

150:                WorkMode = eBatchMode.eBatchMboxesToMsgs

160:                Dim strKey As String = ""

170:                Dim objChosenFolder As Dictionary(Of String, String) = Nothing

180:                For Each objItem As ListViewItem In lvMbox.Items
190:                    strKey = objItem.Name
200:                    colMboxes.Add(strKey)
210:                Next

220:                frmOutlookAlert = New fProgress
230:                frmOutlookAlert.ShowDialog(Me)

240:            End If
250:        End If
260:    End If

270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSavePstToPdfs")
    End Sub

    ''' <summary>
    ''' Requests a stop of the current listing; ListEmailsInLV sets the flag back to False when it
    ''' starts.
    ''' </summary>
    Private Sub cbCancelLoading_ButtonClick(sender As Object, e As EventArgs) Handles cbCancelLoading.ButtonClick
        blnCancelLoading = True
    End Sub
    ''' <summary>
    ''' Shows the about box modally.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frmAbout As New frmAbout()
        frmAbout.ShowDialog()
        frmAbout = Nothing
    End Sub
    Private Sub ProductWebsiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub FAQsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FAQsToolStripMenuItem.Click
        KnowledgeBaseUrl()
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
        subCheckSupportSubscription()
    End Sub
    ''' <summary>
    ''' Shows the license dialog. It then calls objGlobalSettings.ReadSettings before rebuilding the
    ''' edition text from blnRegistered in lblVersion and the window title. Errors while closing and
    ''' releasing the dialog are cleared so they do not stop that refresh.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseInformationToolStripMenuItem.Click
10:     On Error GoTo L0

20:     Dim frmLicense As New fLicense
30:     frmLicense.ShowDialog()

40:     On Error Resume Next
50:     frmLicense.Close()
60:     frmLicense = Nothing
70:     Err.Clear()

80:     Dim strVersion As String = ""

90:     objGlobalSettings.ReadSettings()

100:    If blnRegistered Then
110:        strVersion = "REGISTERED EDITION"
120:    Else
130:        strVersion = "TRIAL EDITION"
140:    End If
150:    lblVersion.Text = strVersion
160:    Me.Text = "PeldeNor MBOX to EML Converter (" & fncAppVersion() & ") " & strVersion

170:    Exit Sub
L0:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdAbout_Click")

    End Sub
    Private Sub HelpManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpManualToolStripMenuItem.Click

        OpenHelpPDFFile()

    End Sub
    ''' <summary>
    ''' Returns the right pane to its empty state: list cleared and hidden, hint text shown and the
    ''' save-emails button disabled. The paging state is left as it is.
    ''' </summary>
    Private Sub resetEmailPreview()
        'Reset email preview
        lvEmails.Items.Clear()
        lvEmails.Visible = False
        pFolderInfo.Visible = True

        lblSearchInfo.Text = "Click a MBOX file from the queue list to display all emails below"
        cmdSaveAsPdfEmails.Enabled = False

    End Sub
    ''' <summary>
    ''' Delete removes the first selected mbox row by its path key. It then resets the email pane,
    ''' the index guard and the labels, and shows either the queue list or the empty-queue panel
    ''' depending on what is left. Other keys do nothing.
    ''' </summary>
    Private Sub lvMbox_KeyDown(sender As Object, e As KeyEventArgs) Handles lvMbox.KeyDown
10:     On Error GoTo L0

20:     If lvMbox.SelectedItems Is Nothing Then
            Exit Sub
        End If

30:     If lvMbox.SelectedItems.Count = 0 Then
            Exit Sub
        End If

40:     If e.KeyCode = Keys.Delete Then
50:         Dim objItem As ListViewItem = Nothing

60:         objItem = lvMbox.SelectedItems.Item(0)

70:         lvMbox.Items.RemoveByKey(objItem.Name)

80:         lvEmails.Items.Clear()
90:         resetEmailPreview()
            ' Cleared so that selecting any row, even one that now sits at the removed row's
            ' index, loads its emails.
            intChosenMboxIndex = -1

100:        lblFolderName.Text = ""
110:        lblActiveFolder.Text = "MBOX:"
120:        lblPSTsOpened.Text = "MBOXs Opened: " & lvMbox.Items.Count
130:        If lvMbox.Items.Count > 0 Then
140:            lvMbox.Visible = True
150:            pAccountsInfo.Visible = False
160:        Else
170:            lvMbox.Visible = False
180:            pAccountsInfo.Visible = True
190:        End If

200:    End If
210:    Exit Sub

L0:
220:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvFiles_KeyDown")

    End Sub

    ''' <summary>
    ''' Moves the single selected queue row up one place by swapping clones: a copy of the selected
    ''' row goes to the slot above, and a copy of the row above goes to the selected slot. Fonts are
    ''' set to size 9.5 in each row's font family, and the keys are written back so each path key
    ''' stays with its own row. For example, with index 3 selected, rows 2 and 3 swap and index 2
    ''' ends selected and focused. No selection, several selected rows or the top row do nothing.
    ''' </summary>
    Private Sub cbUp_Click(sender As Object, e As EventArgs)
10:     On Error GoTo L0

20:     If lvMbox.SelectedIndices.Count = 0 Then
30:         Exit Sub
        End If

        If lvMbox.SelectedIndices.Count > 1 Then
50:         Exit Sub
        End If

70:     Dim intTop As Integer = lvMbox.SelectedIndices(0)

80:     If intTop = 0 Then
90:         Exit Sub
        End If

        Dim objCloneItem As ListViewItem
140:    objCloneItem = lvMbox.Items(intTop - 1)
150:    Dim strSelectedKey As String = objCloneItem.Name

        ' In this method strKeyAbove holds the selected row's key and strSelectedKey holds the key
        ' of the row above; the two Name assignments use them in that sense.
        Dim strKeyAbove As String
160:    strKeyAbove = lvMbox.Items(intTop).Name

170:    lvMbox.Items(intTop - 1) = lvMbox.Items(intTop).Clone
        lvMbox.Items.Item(intTop - 1).Font = New Font(lvMbox.Items(intTop).Font.FontFamily, 9.5)
180:    lvMbox.Items(intTop) = objCloneItem.Clone
        lvMbox.Items.Item(intTop).Font = New Font(objCloneItem.Font.FontFamily, 9.5)
190:    lvMbox.Items(intTop - 1).Name = strKeyAbove
200:    lvMbox.Items(intTop).Name = strSelectedKey

210:    lvMbox.Items(intTop - 1).Focused = True
220:    lvMbox.Items(intTop - 1).Selected = True

230:    lvMbox.Select()

250:    Exit Sub
L0:
260:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbUp_Click")
    End Sub

    ''' <summary>
    ''' Moves the single selected row down one place, the mirror of cbUp_Click. The last row, no
    ''' selection or several selected rows do nothing. After the swap, the row at intTop + 1 carries
    ''' the selected row's key and is selected.
    ''' </summary>
    Private Sub cbDown_Click(sender As Object, e As EventArgs)
10:     On Error GoTo L0

20:     If lvMbox.SelectedIndices.Count = 0 Then
30:         Exit Sub
        End If

        If lvMbox.SelectedIndices.Count > 1 Then
50:         Exit Sub
        End If

70:     Dim intTop As Integer = lvMbox.SelectedIndices(0)

80:     If intTop = lvMbox.Items.Count - 1 Then
90:         Exit Sub
        End If

        Dim objCloneItem As ListViewItem
140:    objCloneItem = lvMbox.Items(intTop + 1)
150:    Dim strSelectedKey As String = objCloneItem.Name

        Dim strKeyAbove As String
160:    strKeyAbove = lvMbox.Items(intTop).Name

170:    lvMbox.Items(intTop + 1) = lvMbox.Items(intTop).Clone
        lvMbox.Items.Item(intTop + 1).Font = New Font(lvMbox.Items(intTop).Font.FontFamily, 9.5)
180:    lvMbox.Items(intTop) = objCloneItem.Clone
        lvMbox.Items.Item(intTop).Font = New Font(objCloneItem.Font.FontFamily, 9.5)
190:    lvMbox.Items(intTop + 1).Name = strKeyAbove
200:    lvMbox.Items(intTop).Name = strSelectedKey

210:    lvMbox.Items(intTop + 1).Focused = True
220:    lvMbox.Items(intTop + 1).Selected = True

230:    lvMbox.Select()
240:    Exit Sub
L0:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbDown_Click")
    End Sub
    ''' <summary>
    ''' Starts a drag of the selected queue rows whenever the mouse moves with the left button held.
    ''' DoDragDrop blocks until the drop ends. If it ends as Move and lvMbox_DragDrop has set
    ''' hitItem, clones are already inserted, so the rows in lv.SelectedItems are removed here to
    ''' finish the move. A drop outside any row leaves hitItem empty and nothing is removed.
    ''' </summary>
    Private Sub lvMbox_MouseMove(sender As Object, e As MouseEventArgs) Handles lvMbox.MouseMove
10:     On Error GoTo L0

20:     If e.Button = MouseButtons.Left Then
30:         Dim lv As ListView = DirectCast(sender, ListView)

40:         If lv.DoDragDrop(lv.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move) = DragDropEffects.Move Then

50:             If hitItem IsNot Nothing Then
60:                 For Each item As ListViewItem In lv.SelectedItems
70:                     lv.Items.Remove(item)
80:                 Next
                    ' Cleared so that a later drag which drops outside any row removes nothing.
                    hitItem = Nothing
90:             End If
100:        End If
110:    End If

120:    Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvMbox_MouseMove")
    End Sub

    ''' <summary>
    ''' A file drop from the shell is accepted as Copy. A drag of queue rows is Copy when bit 8 of
    ''' KeyState, the Ctrl key, is set, and Move otherwise. Other data gets no effect and cannot be
    ''' dropped.
    ''' </summary>
    Private Sub lvMbox_DragEnter(sender As Object, e As DragEventArgs) Handles lvMbox.DragEnter
10:     On Error GoTo L0

20:     If e.Data.GetDataPresent(DataFormats.FileDrop) Then
30:         e.Effect = DragDropEffects.Copy
40:     ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
50:         If (e.KeyState And 8) = 8 Then
60:             e.Effect = DragDropEffects.Copy
70:         Else
80:             e.Effect = DragDropEffects.Move
90:         End If
100:    End If
110:    Exit Sub
L0:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvMbox_DragEnter")
    End Sub

    ''' <summary>
    ''' Handles both kinds of drop. A file drop carries a path array, which goes to
    ''' LoadDraggedFilesToListView before jumping to L1. A drag of queue rows has no file list, so
    ''' the Count check raises an error; L3 clears it and resumes at L0, where the rows are
    ''' reordered.
    ''' </summary>
    Private Sub lvMbox_DragDrop(sender As Object, e As DragEventArgs) Handles lvMbox.DragDrop

10:     On Error GoTo L3

        ' Retrieve the client coordinates of the drop location.
20:     Dim lv As ListView = DirectCast(sender, ListView)
30:     Dim targetPoint As Point = lv.PointToClient(System.Windows.Forms.Cursor.Position)

40:     Dim targetItem As ListViewHitTestInfo = lv.HitTest(targetPoint)

50:     hitItem = Nothing

70:     Dim itemtomove As ListView.SelectedListViewItemCollection = DirectCast(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)

80:     Dim objDraggedItems() As String = Nothing

90:     objDraggedItems = e.Data.GetData(DataFormats.FileDrop)

100:    If objDraggedItems.Count > 0 Then
110:        If objDraggedItems.Count > 0 Then
120:            Call LoadDraggedFilesToListView(objDraggedItems)
130:        End If
140:        GoTo L1
        End If
' The dragged rows are copied in front of the row under the cursor. hitItem.Index grows after each
' insert, so dragging B and C onto E gives B, C, E, keeping the dragged rows' order. Clearing the
' sorter keeps the inserted positions. lvMbox_MouseMove removes the originals afterwards.
L0:
150:    On Error GoTo L2

160:    lvMbox.ListViewItemSorter = Nothing

170:    Dim lvNew As ListViewItem = Nothing

190:    If targetItem IsNot Nothing Then
200:        hitItem = targetItem.Item
210:    End If
220:    If hitItem IsNot Nothing Then
230:        Dim strItemIndex As String

            ' Each clone gets the original key, so the path stays with the row.
            For Each item As ListViewItem In itemtomove
240:            strItemIndex = item.Name
250:            lvNew = lv.Items.Insert(hitItem.Index, item.Clone)
260:            lvNew.Name = strItemIndex
270:        Next
280:    End If

L1:
300:    Exit Sub
L2:
310:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvMbox_DragDrop")
320:    Exit Sub
L3:
330:    Err.Clear()
340:    Resume L0
    End Sub
    ''' <summary>
    ''' Expands dropped paths. A folder contributes each file directly inside it, without going into
    ''' subfolders, and any other path is passed on as it is. AddFileToListView then keeps only
    ''' .mbox files that are not yet queued.
    ''' </summary>
    Private Sub LoadDraggedFilesToListView(ByVal files() As String)
10:     On Error GoTo L0

        Dim strFilePath As String
30:     Dim objFolder As System.IO.DirectoryInfo = Nothing

50:     For Each strFilePath In files
60:         If My.Computer.FileSystem.DirectoryExists(strFilePath) Then

70:             objFolder = My.Computer.FileSystem.GetDirectoryInfo(strFilePath)

80:             If objFolder IsNot Nothing Then
90:                 For Each itmFile As System.IO.FileInfo In objFolder.GetFiles
100:                    Call AddFileToListView(itmFile.FullName)
110:                Next
120:            End If
130:            objFolder = Nothing
140:        Else
150:            Call AddFileToListView(strFilePath)
160:        End If

170:    Next

190:    Exit Sub
L0:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.LoadDraggedFilesToListView")

    End Sub

    ''' <summary>
    ''' Queues a path through LoadPST only when its extension, compared in lower case, is mbox and
    ''' its path key is not already in lvMbox.
    ''' </summary>
    Private Sub AddFileToListView(ByVal strFile As String)
10:     On Error GoTo L0

50:     If LCase(GetExtensionNameWithoutDotFromFileName(strFile)) = "mbox" Then
60:         If Not lvMbox.Items.ContainsKey(strFile) Then
70:             Call LoadPST(strFile)
80:         End If
90:     End If

100:    Exit Sub
L0:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.AddFileToListView")

    End Sub

    ''' <summary>
    ''' Keeps the single file column 20 pixels narrower than lvMbox after the splitter moves.
    ''' </summary>
    Private Sub tblMain_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles tblMain.SplitterMoved
10:     On Error GoTo L0
20:     colFileName.Width = lvMbox.Width - 20
30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.tblMain_SplitterMoved")
    End Sub

    ''' <summary>
    ''' Applies the same column width rule on form resize; any error here is ignored.
    ''' </summary>
    Private Sub fMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next
20:     colFileName.Width = lvMbox.Width - 20

        Err.Clear()
    End Sub
    ''' <summary>
    ''' Turns on all four page buttons and both save buttons; callers then switch off the buttons
    ''' that do not apply to the current page.
    ''' </summary>
    Private Sub EnableAllNavigationButtons()
        cbFirst.Enabled = True
        cbPrevious.Enabled = True
        cbNext.Enabled = True
        cbLast.Enabled = True
        cmdSaveAsPdfFolders.Enabled = True
        cmdSaveAsPdfEmails.Enabled = True
    End Sub
    ''' <summary>
    ''' Turns off the page and save buttons and clears the range text in tbPages. The navigation
    ''' methods call it before loading a page and then set tbPages from the page result.
    ''' </summary>
    Private Sub DisableAllNavigationButtons()
10:     On Error GoTo L0
20:     cbFirst.Enabled = False
30:     cbPrevious.Enabled = False
40:     cbNext.Enabled = False
50:     cbLast.Enabled = False

60:     tbPages.Text = ""

90:     cmdSaveAsPdfFolders.Enabled = False
100:    cmdSaveAsPdfEmails.Enabled = False
120:    Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.DisableAllNavigationButtons")
    End Sub

    ''' <summary>
    ''' Sets the buttons for page 1 after ListEmailsInLV: both save buttons on; with one page or
    ''' none, all page buttons off; otherwise Next and Last on and First and Previous off.
    ''' </summary>
    Private Sub InitializeNavigationButtons()
10:     On Error GoTo L0

40:     cmdSaveAsPdfEmails.Enabled = True
50:     cmdSaveAsPdfFolders.Enabled = True

90:     If intTotalPages <= 1 Then
100:        cbNext.Enabled = False
110:        cbLast.Enabled = False
120:        cbPrevious.Enabled = False
130:        cbFirst.Enabled = False
140:    Else
150:        Call EnableAllNavigationButtons()
160:        cbFirst.Enabled = False
170:        cbPrevious.Enabled = False
180:    End If

190:    Exit Sub
L0:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.InitializeNavigationButtons")

    End Sub

    ''' <summary>
    ''' Common path for the four page buttons. It hides and clears the email list behind the info
    ''' panel, runs the chosen move, then shows the list again with the progress bar hidden.
    ''' </summary>
    Private Sub NavigateToPage(ByVal NavigateButton As eNavigate)
10:     On Error GoTo L0

20:     lblLoading.Text = ""
30:     lblPercentage.Text = ""
40:     pb.Visible = False
50:     lvEmails.Visible = False
60:     pFolderInfo.Visible = True

70:     lvEmails.Items.Clear()

80:     Select Case NavigateButton
            Case eNavigate.FirstPage
100:            Call NavigateFirst()
120:        Case eNavigate.PreviousPage
130:            Call NavigatePrevious()
150:        Case eNavigate.NextPage
160:            Call NavigateNext()
180:        Case eNavigate.LastPage
190:            Call NavigateLast()
        End Select

210:    pb.Visible = False

220:    lvEmails.Visible = True
230:    pFolderInfo.Visible = False

240:    Exit Sub
L0:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.BackgroundWorker2_DoWork")

    End Sub

    ''' <summary>
    ''' Moves one page forward when not on the last page and reloads the rows through
    ''' ListEmailsFromFolderPage. With 250 emails, going from page 2 to page 3 leaves First and
    ''' Previous on but turns Next and Last off, since page 3 is the last.
    ''' </summary>
    Private Sub NavigateNext()
10:     On Error GoTo L0

20:     If intCurrentPage < intTotalPages Then
60:         DisableAllNavigationButtons()
70:         intCurrentPage += 1
            tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)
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
L0:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.NavigateNext")
    End Sub

    ''' <summary>
    ''' Page button handler; the work is done in NavigateToPage, as for the other three page
    ''' buttons.
    ''' </summary>
    Private Sub cbLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLast.Click
10:     On Error GoTo L0

20:     NavigateToPage(eNavigate.LastPage)

30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbLast_Click")
    End Sub

    ''' <summary>
    ''' Jumps to page intTotalPages when it is not already shown; afterwards only First and Previous
    ''' are on. With 250 emails this loads indexes 200 to 249.
    ''' </summary>
    Private Sub NavigateLast()
10:     On Error GoTo L0

20:     If intCurrentPage <> intTotalPages Then
30:         DisableAllNavigationButtons()
40:         intCurrentPage = intTotalPages
50:         tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)
60:         EnableAllNavigationButtons()
70:         cbNext.Enabled = False
80:         cbLast.Enabled = False
90:         cbPrevious.Enabled = True
100:        cbFirst.Enabled = True
110:    End If

120:    Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.NavigateLast")
    End Sub

    Private Sub cbPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPrevious.Click
10:     On Error GoTo L0

20:     NavigateToPage(eNavigate.PreviousPage)

30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbPrevious_Click")
    End Sub
    ''' <summary>
    ''' Moves back one page. EnableAllNavigationButtons leaves Next and Last on, because the page
    ''' just left lies after the new one; First and Previous are turned off only on reaching page 1.
    ''' </summary>
    Private Sub NavigatePrevious()
10:     On Error GoTo L0

20:     If intCurrentPage > 1 Then
30:         DisableAllNavigationButtons()
40:         intCurrentPage -= 1
50:         tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

60:         EnableAllNavigationButtons()
70:         If intCurrentPage = intTotalPages Then
80:             cbNext.Enabled = False
90:             cbLast.Enabled = False
100:        Else
                ' With 250 emails, stepping from page 2 to page 1 disables First and Previous,
                ' while stepping from page 3 to page 2 leaves all four buttons on.
                If intCurrentPage = 1 Then
110:                cbFirst.Enabled = False
120:                cbPrevious.Enabled = False
130:            Else
140:                cbFirst.Enabled = True
150:                cbPrevious.Enabled = True
160:            End If
            End If
170:    End If

180:    Exit Sub
L0:
190:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.NavigatePrevious")
    End Sub

    Private Sub cbFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFirst.Click
10:     On Error GoTo L0

20:     NavigateToPage(eNavigate.FirstPage)

30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbFirst_Click")
    End Sub

    Private Sub cbNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNext.Click
        NavigateToPage(eNavigate.NextPage)
    End Sub
    ''' <summary>
    ''' Returns to page 1, turning First and Previous off, and Next and Last on when there is more
    ''' than one page.
    ''' </summary>
    Private Sub NavigateFirst()
10:     On Error GoTo L0

20:     If intCurrentPage <> 1 Then
30:         DisableAllNavigationButtons()
40:         intCurrentPage = 1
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
L0:
150:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.NavigateFirst")
    End Sub
    ''' <summary>
    ''' Opens a non-modal preview for exactly one selected email row. It passes the mbox path from
    ''' lvEmails.Tag and the row Name, which is the message's index in that mbox. No selection or
    ''' several selected rows do nothing, and each double-click opens a new preview window.
    ''' </summary>
    Private Sub lvEmails_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvEmails.DoubleClick
10:     On Error GoTo L0

20:     If lvEmails.SelectedItems Is Nothing Then
            Exit Sub
        End If

30:     If lvEmails.SelectedItems.Count = 0 Then
            Exit Sub
        End If

40:     If lvEmails.SelectedItems.Count > 1 Then
            Exit Sub
        End If

50:     Dim objItem As ListViewItem = Nothing

60:     objItem = lvEmails.SelectedItems(0)

70:     If Not objItem Is Nothing Then

90:         Dim resultPreview = New frmPreviewEmail()
            resultPreview.MboxFileName = lvEmails.Tag
100:        resultPreview.intMailIndex = objItem.Name
130:        resultPreview.Show()

140:    End If

150:    objItem = Nothing
160:    Exit Sub

L0:
170:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvEmails_DoubleClick")
    End Sub

    Private Sub SaveSelectedEmailsToMSGFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSelectedEmailsToMSGFilesToolStripMenuItem.Click
        Call subSaveEmailsToMsgs()
    End Sub


    Private Sub SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem.Click
        Call subSaveMboxFileToMsgs()
    End Sub

    ''' <summary>
    ''' Converts every email of the mbox now listed in lvEmails. It uses the same folder prompt and
    ''' settings update as subSaveMboxFilesToMsgs, but sets WorkMode to the single-mbox mode and
    ''' takes ChosenMboxFile from lvEmails.Tag before fProgress opens. Nothing happens when the list
    ''' holds no rows.
    ''' </summary>
    Private Sub subSaveMboxFileToMsgs()
10:     On Error GoTo L0

20:     If Not IsValidCall() Then
            Exit Sub
        End If

30:     colEmails.Clear()

110:    If lvEmails.Items.Count > 0 Then
120:        If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then
130:            FBD.SelectedPath = objUISettings.FolderDestinationFolder
140:        End If

150:        FBD.ShowNewFolderButton = True
160:        FBD.Description = "Choose a destination folder from your disk where the EML files would be saved."

170:        If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
180:            If My.Computer.FileSystem.DirectoryExists(FBD.SelectedPath) Then
190:                objUISettings.FolderDestinationFolder = FBD.SelectedPath
200:                strPdfDestinationFolder = FBD.SelectedPath
210:                objUISettings.SaveUICommon()

220:                WorkMode = eBatchMode.eBatchMboxToMsgs
                    ' The Tag was set to the mbox path by ListEmailsInLV when this list was
                    ' filled.
                    ChosenMboxFile = lvEmails.Tag

300:                frmOutlookAlert = New fProgress
310:                frmOutlookAlert.ShowDialog(Me)

320:            End If
330:        End If
        End If

350:    Exit Sub

L0:
360:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSaveMboxFileToMsgs")

    End Sub


    ''' <summary>
    ''' Converts only the selected email rows of the listed mbox. After the folder prompt, it sets
    ''' ChosenMboxFile and WorkMode, then adds each selected row's Index, its position in lvEmails,
    ''' as both key and value of colEmails before fProgress opens.
    ''' </summary>
    Private Sub subSaveEmailsToMsgs()
10:     On Error GoTo L0

20:     If Not IsValidCall() Then
            Exit Sub
        End If

30:     colEmails.Clear()

100:    If lvEmails.SelectedItems Is Nothing Then
            Exit Sub
        End If

110:    If lvEmails.SelectedItems.Count > 0 Then
120:        If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then
130:            FBD.SelectedPath = objUISettings.FolderDestinationFolder
140:        End If

150:        FBD.ShowNewFolderButton = True
160:        FBD.Description = "Choose a destination folder from your disk where the EML files would be saved."

170:        If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
180:            If My.Computer.FileSystem.DirectoryExists(FBD.SelectedPath) Then
190:                objUISettings.FolderDestinationFolder = FBD.SelectedPath
200:                strPdfDestinationFolder = FBD.SelectedPath
210:                objUISettings.SaveUICommon()

                    ChosenMboxFile = lvEmails.Tag

220:                WorkMode = eBatchMode.eSelectedEmailsToMsg

240:                For Each objlvItem As ListViewItem In lvEmails.SelectedItems
260:                    colEmails.Add(objlvItem.Index, objlvItem.Index)
290:                Next
300:                frmOutlookAlert = New fProgress
310:                frmOutlookAlert.ShowDialog(Me)
320:            End If
330:        End If
340:    End If

350:    Exit Sub
L0:
360:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSaveEmailsToMsgs")
    End Sub
    Private Sub lvMbox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvMbox.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Same as the Open button: runs cmdOpen_Click, which does not use its arguments.
    ''' </summary>
    Private Sub lblAddMboxes_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAddMboxes.LinkClicked
        ' Open up the mbox selector
        cmdOpen_Click(Nothing, Nothing)
    End Sub
End Class
