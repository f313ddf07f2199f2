' Main allows only one running instance by holding a named mutex, registers the GemBox licenses,
' and then either starts a companion executable or shows fMain modally; in both cases it tears
' down shared state through subEnd afterwards. The other routines convert the EML files held as
' keys of the shared colItems dictionary, and each one is written to run as a BackgroundWorker
' DoWork body that reports progress and honours cancellation. MSG, MHTML, HTML, RTF and TXT output
' use a COM message object from GetRdoMailFromEmlFile and its SaveAs. MBOX, PDF and DOCX output
' first write a temporary .msg through GetMsgFileFromEmlFile and then reload it with GemBox.Email.
' PDF and DOCX files are built from an HTML header table made by LoadHeaders, followed by the body
' from LoadBody. PDFs also get the message attachments embedded. Every conversion needs
' objRdoSession and takes its output folder from objUISettings.strDestinationFolder.
Imports GemBox.Document
Imports GemBox.Email
Imports GemBox.Pdf

Public Module mMain
    ''' <summary>
    ''' Set only while fMain is shown modally from Main, and cleared again both after ShowDialog
    ''' returns and in subEnd.
    ''' </summary>
    Public frmMain As fMain = Nothing
    Public frmOutlookAlert As fProgress = Nothing

    'Form Level Variables
    Public colItems As New Dictionary(Of String, String)

    ''' <summary>
    ''' Shared instance of structFilterData; nothing in this module reads or writes its fields.
    ''' </summary>
    Public enFilterData As New structFilterData()

    ''' <summary>
    ''' Created in Main with initial ownership and held until Main releases it after subEnd, so a
    ''' second launch sees the name as taken for the whole session.
    ''' </summary>
    Private m_Mutex As System.Threading.Mutex
    ''' <summary>
    ''' System-wide name for the mutex; both the instance check and the ownership depend on every
    ''' launch using this exact string.
    ''' </summary>
    Private Const UniqueMutexName As String = "PeldeNorEmlViewer-f19ff4b4-2c9d-1504-9822-40c71266461d"

    ''' <summary>
    ''' Final cleanup, called once from Main after the main form closes or the companion executable
    ''' starts. After it runs, colItems, objUISettings and the RDO session references are Nothing,
    ''' so no conversion routine can run again in this process.
    ''' </summary>
    Public Sub subEnd()
        On Error GoTo L0

        'Clear Cache
        ClearDeleteCacheFolders()

        frmMain = Nothing
        frmOutlookAlert = Nothing

        'ClearCollections
        If colItems IsNot Nothing Then
            ' Clearing before dropping the reference empties the dictionary for any other holder
            ' of the same object, not only for this field.
            colItems.Clear()
            colItems = Nothing
        End If

        objUISettings = Nothing

        ' The RDO session is shut down through mRedemption before objRdoSession is set to Nothing,
        ' because subShutdownRdoSession may still need the live reference.
        mRedemption.RedemptionLoaded = Nothing

        'Shutdown Redemption.RDOSession
        mRedemption.subShutdownRdoSession()
        mRedemption.objRdoSession = Nothing
        Exit Sub

L0:
        ' Any failure during cleanup is reported once and the remaining cleanup steps are skipped.
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.subEnd")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Windows Forms dialogs and the COM objects used for message conversion need the entry thread
    ''' to be single-threaded apartment.
    ''' </summary>
    <STAThread()>
    Sub Main()

        On Error GoTo L1

        'Enable Visual Style
        Application.EnableVisualStyles()
        ' Both visual settings must be applied before any form is created, which is why they come
        ' first in Main.
        Application.SetCompatibleTextRenderingDefault(False)

        'Only allow one instance of application to run at a time
        Dim blnIsNewAppInstance As Boolean
        ' The constructor takes ownership only if the name was free, and reports this through
        ' blnIsNewAppInstance; a second launch gets False and stops at the next check.
        m_Mutex = New System.Threading.Mutex(True, UniqueMutexName, blnIsNewAppInstance)

        If Not blnIsNewAppInstance Then
            ' The duplicate instance exits straight away, before licenses, settings or forms are
            ' touched, so it never reaches subEnd.
            MsgBox("Another instance of this application is already running.", vbInformation, "PeldeNor EML Viewer")
            Exit Sub
        End If

        'Set License - GemBox
        Const strLicense As String = "YOUR-GEMBOX-LICENSE-KEY"
        ' The same key string is registered with all three GemBox components before any of their
        ' types are used later in the conversions.
        GemBox.Email.ComponentInfo.SetLicense(strLicense)
        GemBox.Document.ComponentInfo.SetLicense(strLicense)
        GemBox.Pdf.ComponentInfo.SetLicense(strLicense)

        'Get Platform for Office App
        Bit64Office = IsOutlook64Bit()
        ' The two flags decide the branch below: only a 64-bit process paired with a non-64-bit
        ' result from IsOutlook64Bit hands off to Run32bitApp.
        Bit64App = IsCurrentAppRunningIn64Bit()

        'Needed 32-bit App for Outlook 32-bit
        If Bit64App And Not Bit64Office Then
            'Open 32-bit App
            Call Run32bitApp()
        Else
            'Read Existing UI Properties
            objUISettings.ReadUICommon()

            'If the file is blank, create it
            If objUISettings.strLicenseXML = "" Then
                ' Per the existing comment, an empty license setting makes subMarkItem(False) run
                ' once before subGetLicense reads it.
                subMarkItem(False)
            End If

            'Get License Information
            subGetLicense()

            'Show Main Form
            frmMain = New fMain()
            ' ShowDialog blocks until the form closes; all user-driven conversion happens inside
            ' this call.
            frmMain.ShowDialog()
            frmMain = Nothing
        End If

        ' Reached from both branches, so cleanup also runs when this process only started the
        ' companion executable.
        subEnd()

        ' From here on, errors are ignored so that a failed mutex release cannot reach the error
        ' handler after cleanup has already run.
        On Error Resume Next

        'release and dispose mutex
        If m_Mutex IsNot Nothing Then
            'release and dispose mutex
            m_Mutex.ReleaseMutex()
            ' ReleaseMutex has to run on the thread that owns the mutex; this is the same Main
            ' thread that created it with initial ownership.
            m_Mutex.Dispose()
        End If

        Err.Clear()
        Exit Sub
L1:
        ' Reached only by errors raised before the On Error Resume Next above, so in that case
        ' subEnd and the mutex release are skipped.
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.Main")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Starts PeldeNor.EmlViewer.exe from the application folder. If the first start fails with
    ''' error 5, it tries again once with elevation.
    ''' </summary>
    Private Sub Run32bitApp()
        On Error GoTo L1

        Dim PATH As String = ""
        Dim blnRunAsAdmin As Boolean = False
        Dim AppFolder As String = GetAppFolderPath()

        ' fncClearEndSlash trims a trailing separator so that joining with a backslash gives
        ' exactly one separator between folder and file name.
        PATH = fncClearEndSlash(AppFolder) & "\PeldeNor.EmlViewer.exe"

' Retry target: the second pass rebuilds the start info with blnRunAsAdmin set to True.
L0:
        'Run 32-bit App
        Dim OpenPDF As New Process()
        OpenPDF.StartInfo.FileName = PATH
        OpenPDF.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        OpenPDF.StartInfo.WorkingDirectory = System.IO.Path.GetDirectoryName(PATH)
        ' The "runas" verb is honoured only when shell execution is on, so this setting is what
        ' makes the elevated retry possible.
        OpenPDF.StartInfo.UseShellExecute = True
        If blnRunAsAdmin = True Then
            OpenPDF.StartInfo.Verb = "runas"
        End If
        OpenPDF.StartInfo.RedirectStandardError = False
        OpenPDF.StartInfo.RedirectStandardOutput = False

        ' Start returns without waiting; Main then moves straight on to subEnd while the started
        ' process runs on its own.
        OpenPDF.Start()

        Exit Sub

L1:
        'Access denied; Admin privileges required
        If Err.Number = 5 And blnRunAsAdmin = False Then
            Err.Clear()
            ' Setting the flag before jumping back limits the elevated attempt to one; a second
            ' error 5 falls through to the handler.
            blnRunAsAdmin = True
            GoTo L0
        End If
        ' The report includes the path and whether the file exists, which separates a missing
        ' executable from a refused start.
        Call subGlobalErrorHandler(Err.Description & vbNewLine & "Path:" & PATH & vbNewLine & My.Computer.FileSystem.FileExists(PATH), Err.Number, Erl(), "FileModule.subExecuteProcess")
    End Sub


    ''' <summary>
    ''' Opens EmlViewer.pdf from the application folder through ExecuteShell; if the file is
    ''' missing, nothing happens and no error is shown.
    ''' </summary>
    Sub OpenHelpPDFFile()
        On Error GoTo L0

        Dim PATH As String = fncClearEndSlash(GetAppFolderPath()) & "\EmlViewer.pdf"

        If My.Computer.FileSystem.FileExists(PATH) = True Then
            ExecuteShell(PATH)
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.cmdHelpTopics.Click")
    End Sub


    ''' <summary>
    ''' Turns an EML file into a COM message object backed by a new temporary .msg file. The path of
    ''' that file comes back through strTempMsgFile. The object is returned only if the .msg exists
    ''' on disk afterwards; otherwise the path is cleared and Nothing is returned. The caller owns
    ''' the object and must release it with ReleaseCOM.
    ''' </summary>
    Function GetRdoMailFromEmlFile(ByVal EmlFile As String, ByRef strTempMsgFile As String) As Object
        On Error GoTo L0

        ' A nine-character random name inside the temp location keeps two conversions of the same
        ' source from sharing a .msg file.
        strTempMsgFile = GetTempFile(GenerateRandomString(9) & ".msg")
        Dim objRdoMessage As Object = Nothing

        'Create RDO Message
        On Error Resume Next
        ' With errors ignored, a failed CreateMessageFromMsgFile leaves objRdoMessage as Nothing
        ' instead of jumping to the handler.
        objRdoMessage = objRdoSession.CreateMessageFromMsgFile(strTempMsgFile)
        If objRdoMessage IsNot Nothing Then
            ' The normal handler is restored before the import, so a failed import or save is
            ' reported and Nothing is returned.
            On Error GoTo L0
            objRdoMessage.Import(EmlFile, 1024)
            ' Save writes the imported content into the temporary .msg file; the existence check
            ' below depends on this step.
            objRdoMessage.Save()
        End If

        If My.Computer.FileSystem.FileExists(strTempMsgFile) = True Then
            Return objRdoMessage
        Else
            ' The ByRef path is cleared so that the caller does not go on to treat a file that was
            ' never written as its temporary file.
            strTempMsgFile = ""
        End If

        Return Nothing
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.GetRdoMailFromEmlFile")
        Return Nothing
    End Function

    ''' <summary>
    ''' Does the same as GetRdoMailFromEmlFile, but releases the COM object itself and returns only
    ''' the path of the temporary .msg. On failure it returns Nothing. In a Visual Basic string
    ''' comparison Nothing equals "", so the callers' check for "" skips the item.
    ''' </summary>
    Function GetMsgFileFromEmlFile(ByVal EmlFile As String) As String
        On Error GoTo L1

        Dim strTempMsgFile As String = GetTempFile(GenerateRandomString(9) & ".msg")
        Dim objRdoMessage As Object = Nothing

        'Create RDO Message
        On Error Resume Next
        objRdoMessage = objRdoSession.CreateMessageFromMsgFile(strTempMsgFile)
        If objRdoMessage IsNot Nothing Then
            On Error GoTo L1

            objRdoMessage.Import(EmlFile, 1024)
            objRdoMessage.Save()

            ' The message is released before the path is returned, so the .msg file is no longer
            ' held by the COM object when GemBox.Email loads or deletes it.
            ReleaseCOM(objRdoMessage, True)
            objRdoMessage = Nothing
        End If

        If My.Computer.FileSystem.FileExists(strTempMsgFile) = True Then
            Return strTempMsgFile
        End If

        Return Nothing
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.GetMsgFileFromEmlFile")
        Return Nothing
    End Function

    ''' <summary>
    ''' Converts each key of colItems to a .msg file in the destination folder, named after the
    ''' message subject. A failure to open a single source only skips that item. A failure while
    ''' saving stops the whole batch through L1.
    ''' </summary>
    Sub ProcesEmailsToMsgs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim strMsg As String = ""
        Dim strMsg2 As String
        Dim intCount As Integer = 0
        Dim PercentComplete As Integer
        Dim strTempEmlFile As String = ""
        Dim objEml As Object = Nothing
        Dim strMsgPath As String = ""

        On Error GoTo L1

        'Iterate through the selected items
        intCount = colItems.Count
        ' With an empty dictionary nothing is reported and the worker finishes at once.
        If intCount <= 0 Then Exit Sub

        Dim strPath As String = ""

        For Each strEmlFile As String In colItems.Keys
            ' Cancellation is checked once per item, before any work on it. Setting e.Cancel lets
            ' the worker's completion handler see that the run was cancelled.
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                'Estimate Percent Complete
                PercentComplete += 1

                ' Errors are ignored while the source is opened, so an unreadable file yields
                ' Nothing and the loop goes on to the next key.
                On Error Resume Next

                objEml = GetRdoMailFromEmlFile(strEmlFile, strTempEmlFile)

                ' Clearing here keeps an ignored open failure from being left in Err once the
                ' normal handler is restored.
                Err.Clear()
                If objEml IsNot Nothing Then
                    On Error GoTo L1

                    ' Items whose MessageClass is not supported are skipped without a report,
                    ' although they still advance the counter.
                    If IsSupportedMessageClass(objEml.MessageClass) = True Then
                        strMsg = objEml.Subject

                        strMsg2 = "Emails : " & PercentComplete & " of " & intCount
                        ' For the 2nd of 5 files the status text reads "Emails : 2 of 5", and the
                        ' subject is passed along for display.
                        BackgroundWorker1.ReportProgress(PercentComplete, New ControlWithText(strMsg2, intCount, ControlWithText.eStatusBar.eEmail, "Converting to MSG files ...", strMsg))

                        ' The subject is made into a legal Windows file name and joined to the
                        ' destination folder with one separator.
                        strMsgPath = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & GetValidWindowsFileName(strMsg) & ".msg"
                        strMsgPath = GetFileName250characters(strMsgPath)
                        ' The path is first trimmed by GetFileName250characters and then made
                        ' unique, so an existing file with the same subject is not overwritten.
                        strMsgPath = GetFileNamePathWithoutOverwriting(strMsgPath)
                        objEml.SaveAs(strMsgPath, 1035) 'msg
                    End If
                End If
                ' Runs for every item, including unsupported or failed ones, so each COM object is
                ' released before the next iteration.
                ReleaseCOM(objEml, True)
                objEml = Nothing
            End If
        Next
        Exit Sub

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToEmls")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Does the same as ProcesEmailsToMsgs but writes .mhtml files. The name starts as the colItems
    ''' value and is replaced by the subject once the message opens and is supported.
    ''' </summary>
    Sub ProcesEmailsToMhtmls(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim strMsg As String = ""
        Dim strMsg2 As String
        Dim intCount As Integer = 0
        Dim PercentComplete As Integer
        Dim objEml As Object = Nothing
        Dim strMsgPath As String = ""
        Dim strTempEmlFile As String = ""

        On Error GoTo L1

        'Iterate through the selected items
        intCount = colItems.Count
        If intCount <= 0 Then Exit Sub

        Dim strPath As String = ""

        For Each strEmlFile As String In colItems.Keys
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                'Estimate Percent Complete
                PercentComplete += 1

                'Save to Mhtml - Process
                On Error Resume Next

                objEml = GetRdoMailFromEmlFile(strEmlFile, strTempEmlFile)

                ' Read while errors are still ignored, so a key without a value cannot stop the
                ' loop at this point.
                strMsg = colItems(strEmlFile)


                Err.Clear()
                If objEml IsNot Nothing Then
                    On Error GoTo L1

                    If IsSupportedMessageClass(objEml.MessageClass) = True Then
                        strMsg = objEml.Subject

                        strMsg2 = "Emails : " & PercentComplete & " of " & intCount
                        BackgroundWorker1.ReportProgress(PercentComplete, New ControlWithText(strMsg2, intCount, ControlWithText.eStatusBar.eEmail, "Converting to MTHML files ...", strMsg))

                        strMsgPath = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & GetValidWindowsFileName(strMsg) & ".mhtml"
                        strMsgPath = GetFileName250characters(strMsgPath)
                        strMsgPath = GetFileNamePathWithoutOverwriting(strMsgPath)
                        objEml.SaveAs(strMsgPath, 1032) 'mhtml
                    End If
                End If
                ReleaseCOM(objEml, True)
                objEml = Nothing
            End If
        Next
        Exit Sub

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToMhtmls")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes .html files. Unlike the MSG, MHTML and TXT routines, the file name and the displayed
    ''' text come from the colItems value, not from the message subject.
    ''' </summary>
    Sub ProcesEmailsToHtmls(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim strMsg As String = ""
        Dim strMsg2 As String
        Dim intCount As Integer = 0
        Dim PercentComplete As Integer
        Dim objEml As Object = Nothing
        Dim strMsgPath As String = ""
        Dim strTempEmlFile As String = ""

        On Error GoTo L1

        'Iterate through the selected items
        intCount = colItems.Count
        If intCount <= 0 Then Exit Sub

        Dim strPath As String = ""

        For Each strEmlFile As String In colItems.Keys
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                'Estimate Percent Complete
                PercentComplete += 1

                'Save to Html - Process
                On Error Resume Next

                objEml = GetRdoMailFromEmlFile(strEmlFile, strTempEmlFile)

                strMsg = colItems(strEmlFile)

                Err.Clear()
                If objEml IsNot Nothing Then
                    If IsSupportedMessageClass(objEml.MessageClass) = True Then

                        ' The normal handler is turned back on only for supported items. An error
                        ' while reading MessageClass is ignored, and the item is then skipped.
                        On Error GoTo L1

                        strMsg2 = "Emails : " & PercentComplete & " of " & intCount
                        BackgroundWorker1.ReportProgress(PercentComplete, New ControlWithText(strMsg2, intCount, ControlWithText.eStatusBar.eEmail, "Converting to HTML files ...", strMsg))

                        strMsgPath = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & GetValidWindowsFileName(strMsg) & ".html"
                        strMsgPath = GetFileName250characters(strMsgPath)
                        strMsgPath = GetFileNamePathWithoutOverwriting(strMsgPath)
                        ' The trailing comment marks this format code as HTML; like the other
                        ' SaveAs codes, it is passed straight to the COM object.
                        objEml.SaveAs(strMsgPath, 5) 'HTML
                    End If
                End If
                ReleaseCOM(objEml, True)
                objEml = Nothing
            End If
        Next

        Exit Sub

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToHtmls")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes .rtf files named after the colItems value. From the open check onwards, errors are
    ''' handled by L1, so a failure while saving ends the batch.
    ''' </summary>
    Sub ProcesEmailsToRtfs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim strMsg As String = ""
        Dim strMsg2 As String
        Dim intCount As Integer = 0
        Dim PercentComplete As Integer
        Dim strTempEmlFile As String = ""
        Dim objEml As Object = Nothing
        Dim strMsgPath As String = ""

        On Error GoTo L1

        'Iterate through the selected items
        intCount = colItems.Count
        If intCount <= 0 Then Exit Sub

        Dim strPath As String = ""

        For Each strEmlFile As String In colItems.Keys
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                'Estimate Percent Complete
                PercentComplete += 1

                'Save to Rtf - Process
                On Error Resume Next

                objEml = GetRdoMailFromEmlFile(strEmlFile, strTempEmlFile)

                strMsg = colItems(strEmlFile)

                Err.Clear()
                If objEml IsNot Nothing Then

                    On Error GoTo L1

                    If IsSupportedMessageClass(objEml.MessageClass) = True Then
                        strMsg2 = "Emails : " & PercentComplete & " of " & intCount
                        BackgroundWorker1.ReportProgress(PercentComplete, New ControlWithText(strMsg2, intCount, ControlWithText.eStatusBar.eEmail, "Converting to RTF files ...", strMsg))

                        'RTF
                        strMsgPath = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & GetValidWindowsFileName(strMsg) & ".rtf"
                        strMsgPath = GetFileName250characters(strMsgPath)
                        strMsgPath = GetFileNamePathWithoutOverwriting(strMsgPath)
                        objEml.SaveAs(strMsgPath, 1) 'RTF
                    End If
                End If

                ReleaseCOM(objEml, True)
                objEml = Nothing
            End If
        Next

        Exit Sub

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToRtfs")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Writes .txt files named after the message subject, which replaces the colItems value read
    ''' beforehand.
    ''' </summary>
    Sub ProcesEmailsToTxts(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim strMsg As String = ""
        Dim strMsg2 As String
        Dim intCount As Integer = 0
        Dim PercentComplete As Integer
        Dim objEml As Object = Nothing
        Dim strMsgPath As String = ""
        Dim strTempEmlFile As String = ""

        On Error GoTo L1

        'Iterate through the selected items
        intCount = colItems.Count
        If intCount <= 0 Then Exit Sub

        Dim strPath As String = ""

        For Each strEmlFile As String In colItems.Keys
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                'Estimate Percent Complete
                PercentComplete += 1

                'Save to Txt - Process
                On Error Resume Next

                objEml = GetRdoMailFromEmlFile(strEmlFile, strTempEmlFile)

                strMsg = colItems(strEmlFile)

                Err.Clear()
                If objEml IsNot Nothing Then
                    On Error GoTo L1

                    If IsSupportedMessageClass(objEml.MessageClass) = True Then
                        strMsg = objEml.Subject

                        strMsg2 = "Emails : " & PercentComplete & " of " & intCount
                        BackgroundWorker1.ReportProgress(PercentComplete, New ControlWithText(strMsg2, intCount, ControlWithText.eStatusBar.eEmail, "Converting to TXT files ...", strMsg))

                        'TXT
                        strMsgPath = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & GetValidWindowsFileName(strMsg) & ".txt"
                        strMsgPath = GetFileName250characters(strMsgPath)
                        strMsgPath = GetFileNamePathWithoutOverwriting(strMsgPath)
                        objEml.SaveAs(strMsgPath, 0) 'txt
                    End If
                End If

                ReleaseCOM(objEml, True)
                objEml = Nothing
            End If
        Next

        Exit Sub

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToTxts")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Collects every readable message into one MailMessageCollection and writes it as a single
    ''' mbox file. The file is named after the selected source folder, not after each message.
    ''' Temporary .msg files are removed only after that single save.
    ''' </summary>
    Sub ProcesEmailsToMboxs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim strStoreName As String = ""
        Dim strMsg2 As String
        Dim intCount As Integer = 0
        Dim PercentComplete As Integer
        Dim strMsg As String = ""
        Dim strMboxFile As String = ""

        Dim colTempMsgFiles As New Collection 'Temporary msg files to delete afterwards
        Dim strTempMsgFile As String = ""

        On Error GoTo L1

        'Iterate through the selected items
        intCount = colItems.Count
        If intCount <= 0 Then Exit Sub

        Dim strPath As String = ""

        Dim strKey As String = ""

        ' The mbox name comes from the last part of SelectedFolderFromDisk. For example, a
        ' selected folder ending in Archive gives Archive.mbox in the destination folder.
        strStoreName = GetFolderNameFromPath(SelectedFolderFromDisk)
        strMboxFile = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & strStoreName & ".mbox"
        strMboxFile = GetFileName250characters(strMboxFile)
        ' A free name is picked before the loop starts, so the single save below cannot replace an
        ' existing mbox file.
        strMboxFile = GetFileNamePathWithoutOverwriting(strMboxFile) 'if already exists it will create a new file name

        Dim objMboxes As MailMessageCollection = New MailMessageCollection()
        Dim objMbox As MailMessage = Nothing

        For Each strEmlFile As String In colItems.Keys
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else

                'Estimate Percent Complete
                PercentComplete += 1

                On Error Resume Next
                ' If creating the temporary .msg fails, the result is Nothing, and the check for
                ' "" below skips the item.
                strTempMsgFile = GetMsgFileFromEmlFile(strEmlFile)

                strMsg = colItems(strEmlFile)

                Err.Clear()
                On Error GoTo L1
                If strTempMsgFile <> "" Then

                    strMsg2 = "Emails : " & PercentComplete & " of " & intCount
                    BackgroundWorker1.ReportProgress(PercentComplete, New ControlWithText(strMsg2, intCount, ControlWithText.eStatusBar.eEmail, "Converting to MBOX files ...", strMsg))

                    If My.Computer.FileSystem.FileExists(strTempMsgFile) = True Then
                        ' The paths are collected here rather than deleted at once, because
                        ' deletion waits until the collection has been saved.
                        colTempMsgFiles.Add(strTempMsgFile)
                    End If

                    'Create Mbox file
                    On Error Resume Next
                    ' A .msg that GemBox.Email cannot load is skipped; the Err.Clear below
                    ' discards the failure so that later items still run.
                    objMbox = MailMessage.Load(strTempMsgFile)
                    If objMbox IsNot Nothing Then
                        objMboxes.Add(objMbox)
                    End If

                    Err.Clear()
                End If
            End If
        Next
        ' If no message loaded, no file is written, even though a free name was already picked.
        If objMboxes.Count > 0 Then
            objMboxes.Save(strMboxFile)
        End If

        objMboxes = Nothing

        If colTempMsgFiles.Count > 0 Then
            For Each fileName As String In colTempMsgFiles
                ' Each deletion ignores its own failure, so one locked file does not stop the
                ' others from being removed.
                On Error Resume Next
                DeleteFileIOWithoutConfirmation(fileName)
                Err.Clear()
            Next

            colTempMsgFiles.Clear()
        End If

        colTempMsgFiles = Nothing

        Exit Sub

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToMboxs")
        Exit Sub
    End Sub

    ''' <summary>
    ''' For each key of colItems, builds a temporary .msg, names the PDF after the colItems value,
    ''' and passes both to SaveToPdfFromMsg, which also deletes the temporary file.
    ''' </summary>
    Sub ProcesEmailsToPdfs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim strMsg As String = ""
        Dim strMsg2 As String
        Dim intCount As Integer = 0
        Dim PercentComplete As Integer
        Dim strMsgPath As String = ""
        Dim strTempMsgFile As String = ""

        On Error GoTo L1

        'Iterate through the selected items
        intCount = colItems.Count
        If intCount <= 0 Then Exit Sub

        Dim strPath As String = ""

        'Loop selected items to convert to PDFS
        For Each strEmlFile As String In colItems.Keys
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                'Estimate Percent Complete
                PercentComplete += 1

                'Save to Pdf - Process
                On Error Resume Next

                ' Errors stay ignored through this call, so a source that fails to convert gives
                ' an empty result and the item is skipped without a report.
                strTempMsgFile = GetMsgFileFromEmlFile(strEmlFile)
                If strTempMsgFile <> "" Then

                    strMsg = colItems(strEmlFile)

                    On Error GoTo L1

                    strMsg2 = "Emails : " & PercentComplete & " of " & intCount
                    BackgroundWorker1.ReportProgress(PercentComplete, New ControlWithText(strMsg2, intCount, ControlWithText.eStatusBar.eEmail, "Converting to PDF files ...", strMsg))

                    strMsgPath = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & GetValidWindowsFileName(strMsg) & ".pdf"
                    strMsgPath = GetFileName250characters(strMsgPath)
                    ' A unique path is chosen before SaveToPdfFromMsg writes to it, so earlier
                    ' output with the same name is kept.
                    strMsgPath = GetFileNamePathWithoutOverwriting(strMsgPath)

                    'Create Pdf
                    SaveToPdfFromMsg(strTempMsgFile, strMsgPath)
                End If
            End If
        Next

        Exit Sub

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToPdfs")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same flow as ProcesEmailsToPdfs, but passes a .docx path to SaveEmailBodyToFile, so the
    ''' output has the headers and body but no embedded attachments.
    ''' </summary>
    Sub ProcesEmailsToDocxs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim strMsg As String = ""
        Dim strMsg2 As String
        Dim intCount As Integer = 0
        Dim PercentComplete As Integer
        Dim strMsgPath As String = ""
        Dim strTempMsgFile As String = ""

        On Error GoTo L1

        'Iterate through the selected items
        intCount = colItems.Count
        If intCount <= 0 Then Exit Sub

        Dim strPath As String = ""

        'Loop selected items to convert to DOCX
        For Each strEmlFile As String In colItems.Keys
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                'Estimate Percent Complete
                PercentComplete += 1

                'MSG - Process
                On Error Resume Next

                strTempMsgFile = GetMsgFileFromEmlFile(strEmlFile)
                If strTempMsgFile <> "" Then

                    strMsg = colItems(strEmlFile)

                    On Error GoTo L1

                    strMsg2 = "Emails : " & PercentComplete & " of " & intCount
                    BackgroundWorker1.ReportProgress(PercentComplete, New ControlWithText(strMsg2, intCount, ControlWithText.eStatusBar.eEmail, "Converting to DOCX files ...", strMsg))

                    strMsgPath = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & GetValidWindowsFileName(strMsg) & ".docx"
                    strMsgPath = GetFileName250characters(strMsgPath)
                    strMsgPath = GetFileNamePathWithoutOverwriting(strMsgPath)

                    'Create docx
                    SaveEmailBodyToFile(strTempMsgFile, strMsgPath)
                End If
            End If
        Next

        Exit Sub

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToDocxs")
        Exit Sub
    End Sub

    'MSG to PDF
    Sub SaveToPdfFromMsg(ByVal TmpMsgFile As String, ByVal PdfFile As String)
        ' Loads the temporary .msg and writes the header table followed by the body to PdfFile. If
        ' there are real attachments, it then saves them to a new temp subfolder and embeds them
        ' into the PDF that was just written. The .msg is deleted only on this success path; an
        ' error sends control to the handler before the deletion.
        On Error GoTo L0
        ' If the .msg is missing, nothing is written and the method returns quietly.
        If My.Computer.FileSystem.FileExists(TmpMsgFile) = False Then Exit Sub

        Dim objEmail As MailMessage = Nothing

        'Load the Main Message
        objEmail = MailMessage.Load(TmpMsgFile)
        If objEmail IsNot Nothing Then

            ' The headers must be loaded before the body, because both append at Content.End and
            ' so appear in the order of the calls.
            Dim document As New DocumentModel()
            LoadHeaders(objEmail, document)
            LoadBody(objEmail, document)
            ' The .pdf extension on the caller's path selects the PDF format for
            ' DocumentModel.Save.
            document.Save(PdfFile)
            document = Nothing

            'Check for Attachments
            If GetAttachmentsCount(objEmail) > 0 Then

                ' A fresh temp subfolder per message keeps one message's attachments out of
                ' another's PDF.
                Dim strTempEmailFolder As String = ""

                'Create the temporary folder
                strTempEmailFolder = GetWindowsTempSubFolder()

                'Save all attachments to the temp folder
                SaveAttachmentsToFolder(objEmail.Attachments, strTempEmailFolder)

                'Embed attachments to  Pdf
                EmbedAttachmentsFromFolderToPdf(strTempEmailFolder, PdfFile)
            End If

            'Delete Temp Msg File
            If My.Computer.FileSystem.FileExists(TmpMsgFile) = True Then
                ' Only reached after the PDF and any embedding have finished, so the source is
                ' still there if those steps fail.
                DeleteFileIOWithoutConfirmation(TmpMsgFile)
            End If
        End If

        objEmail = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveMboxFromOutlookItem")
    End Sub

    ''' <summary>
    ''' Counts only parts whose disposition is Attachment, so inline parts such as embedded body
    ''' images are not included. An error returns Nothing, which becomes 0 for an Integer result.
    ''' </summary>
    Private Function GetAttachmentsCount(ByVal objEmail As MailMessage) As Integer
        On Error GoTo L0

        Dim intAttachment As Integer = 0
        Dim objAttachments As AttachmentCollection = Nothing

        objAttachments = objEmail.Attachments
        For Each objAtt As Attachment In objAttachments.Where(Function(a) a.DispositionType = GemBox.Email.Mime.ContentDispositionType.Attachment)
            intAttachment += 1
        Next
        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        Return intAttachment
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.GetAttachmentsCount")
        Return Nothing
    End Function

    ''' <summary>
    ''' Gathers every qualifying file in strTempFolder and embeds them into OriginDestinationFile,
    ''' then returns that same path. An empty folder argument skips the work but still returns the
    ''' path.
    ''' </summary>
    Function EmbedAttachmentsFromFolderToPdf(ByVal strTempFolder As String, ByVal OriginDestinationFile As String)
        On Error GoTo L0

        If strTempFolder <> "" Then
            Dim strFiles() As String

            'Iterate all the Files in the Temp Folder to Append into a PDF file
            strFiles = GetAllFilesInArrayFromFolder(strTempFolder)

            ' The list from GetAllFilesInArrayFromFolder is passed on without filtering;
            ' EmbedAttachmentToExistingPdfFile checks each entry for existence itself.
            If strFiles.Count > 0 Then
                EmbedAttachmentToExistingPdfFile(OriginDestinationFile, strFiles)
            End If
        End If

        Return OriginDestinationFile

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.EmbedAttachmentsFromFolderToPdf")
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads strPdfFile, embeds every listed file that exists and has an extension, turns on the
    ''' attachments pane, and saves back over the same file. Returns True only when at least one
    ''' file passed those checks.
    ''' </summary>
    Function EmbedAttachmentToExistingPdfFile(ByVal strPdfFile As String, ByVal strAttachments() As String) As Boolean
        On Error GoTo L1
        ' An empty array leaves the function at once with the default False, and the PDF is never
        ' opened.
        If strAttachments.Count = 0 Then Exit Function

        Dim blnReturn As Boolean = False

        '-------------------------------------------------------------------------
        'PDF Attachments
        '-------------------------------------------------------------------------
        'http://www.gemboxsoftware.com/document/examples/embed-file-attachment-pdf-document/243

        Dim objDocument As PdfDocument = Nothing

        ' The document is loaded from the path and later saved with Save(), which writes back to
        ' the same file it was loaded from.
        objDocument = PdfDocument.Load(strPdfFile)
        Dim objFileSpecification As GemBox.Pdf.PdfFileSpecification = Nothing

        Dim strFileExt As String = ""
        Dim strFullAttachFile As String = ""

        Dim intCount As Integer = 0
        Dim intCountMultiple As Integer = 0

        Dim strAttachmentName As String = ""

        Dim inti As Integer = 0

        Dim strAttachDescription As String = ""

        For Each strFullAttachFile In strAttachments
            If My.Computer.FileSystem.FileExists(strFullAttachFile) Then
                strFileExt = GetExtensionNameFromFileName(strFullAttachFile)

                'Only use files that have an extension
                If strFileExt <> "" Then
                    intCountMultiple += 1

                    strAttachmentName = fncGetFileName(strFullAttachFile)
                    strAttachmentName = RemoveDiacritics(strAttachmentName)

                    On Error Resume Next
                    ' Errors are ignored for this call, so a file that cannot be embedded does not
                    ' stop the remaining attachments.
                    objFileSpecification = objDocument.EmbeddedFiles.Add(strFullAttachFile).Value
                    Err.Clear()
                    On Error GoTo L1

                    If objFileSpecification IsNot Nothing Then

                        ' The numbering counts only successful embeds. For example, if the second
                        ' of three files has no extension, the descriptions are "Attachment 1" and
                        ' "Attachment 2".
                        strAttachDescription = "Attachment " & (intCount + 1)

                        objFileSpecification.Description = strAttachDescription

                        ' The display name is the file name with diacritics removed by
                        ' RemoveDiacritics.
                        objFileSpecification.Name = strAttachmentName
                        intCount += 1
                    End If
                End If
            End If

        Next

        ' The check uses files that passed the extension test, not successful embeds, so the
        ' document is saved once any candidate qualified.
        If intCountMultiple > 0 Then
            'Set Navigation Pane to Display File Attachments
            objDocument.PageMode = GemBox.Pdf.PdfPageMode.UseAttachments

            'Save Document
            objDocument.Save()

            ' Close releases the loaded document in both outcomes, whether or not it was saved.
            blnReturn = True
        End If

        'Release Document
        objDocument.Close()
        objDocument = Nothing

        Return blnReturn

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.EmbedAttachmentToExistingPdfFile")
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the full paths of the files directly inside strTempFolder, leaving out any whose
    ''' name contains "Untitled Attachment". The paths are joined with CRLF and then split back into
    ''' an array.
    ''' </summary>
    Function GetAllFilesInArrayFromFolder(ByVal strTempFolder As String)
        On Error GoTo L0

        Dim strFileList As String = ""

        If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
            Dim DirInfo As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strTempFolder)

            If DirInfo IsNot Nothing Then
                For Each FileInfo As System.IO.FileInfo In DirInfo.GetFiles

                    ' InStr returns 0 when the text is not found, so only names without that
                    ' phrase are kept.
                    If InStr(FileInfo.Name, "Untitled Attachment") = 0 Then
                        If strFileList = "" Then
                            strFileList = FileInfo.FullName
                        Else
                            strFileList = strFileList & vbCrLf & FileInfo.FullName
                        End If
                    End If

                Next
            End If
        End If

        ' Split on the same CRLF separator undoes the joining above, giving one array entry per
        ' kept file in GetFiles order.
        Return Split(strFileList, vbCrLf)

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.GetAllFilesInArrayFromFolder")
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends the body after whatever is already in the document: HTML if the message has an HTML
    ''' body, otherwise the plain text. Because both headers and body append at the end of the
    ''' document, the headers come out first.
    ''' </summary>
    Private Sub LoadBody(ByVal message As MailMessage, ByVal document As DocumentModel)
        On Error GoTo L0

        'Email
        If (Not String.IsNullOrEmpty(message.BodyHtml)) Then
            ' GetEmbeddedBodyHtml is used instead of BodyHtml so that images referenced inside the
            ' message travel with the HTML into the document.
            document.Content.End.LoadText(message.GetEmbeddedBodyHtml(), LoadOptions.HtmlDefault)
        Else
            document.Content.End.LoadText(message.BodyText, LoadOptions.TxtDefault)
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.LoadBody")
    End Sub

    ''' <summary>
    ''' Returns the first From address as text, with three fixed placeholder addresses removed. With
    ''' blnHtml set, the angle brackets are escaped for use in the HTML header table. An empty From
    ''' list gives "".
    ''' </summary>
    Private Function GetFromOfMessage(ByVal message As MailMessage, Optional ByVal blnHtml As Boolean = False) As String
        On Error GoTo L0
        Dim strFrom As String = ""

        If message.From.Count > 0 Then
            strFrom = message.From(0).ToString()
            ' These exact literals are removed, so a sender shown only by such a placeholder
            ' appears as just its display name.
            strFrom = strFrom.Replace("<nobody@nowhere.invalid>", "")
            strFrom = strFrom.Replace("<nobody1@nowhere.invalid>", "")
            strFrom = strFrom.Replace("<nobody2@nowhere.invalid>", "")
            If blnHtml = True Then
                ' The space added before the escaped bracket keeps the display name apart from the
                ' address, for example Name <x> becomes Name  &lt;x&gt;.
                strFrom = strFrom.Replace("<", " &lt;").Replace(">", "&gt;")
            End If
        End If

        Return strFrom

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetFromOfMessage")
        Return Nothing
    End Function

    Private Function GetDateSent(myDate As DateTime)
        ' Converts to local time and formats it as the full weekday name, day without padding,
        ' abbreviated month, four-digit year and a 12-hour clock with AM/PM marker.
        Return myDate.ToLocalTime().ToString("dddd, d MMM yyyy hh:mm tt")
    End Function

    ''' <summary>
    ''' Joins all BCC addresses with "; ", escaping the angle brackets, and wraps them in a complete
    ''' table row. An empty list gives "", which leaves the row out of the header table.
    ''' </summary>
    Public Function GetBCCOfMessage(ByVal message As MailMessage) As String
        On Error GoTo L0
        Dim strBCC As String = ""

        If message.Bcc.Count > 0 Then
            For Each address As MailAddress In message.Bcc
                If strBCC = "" Then
                    strBCC = address.ToString().Replace("<", "&lt;").Replace(">", "&gt;")
                Else
                    strBCC = strBCC & "; " & address.ToString().Replace("<", "&lt;").Replace(">", "&gt;")
                End If
            Next
        End If

        If strBCC <> "" Then
            strBCC = "<tr><th style=""vertical-align:top;"">BCC:</th><td style=""vertical-align:top;"">" & strBCC & "</td></tr>"
        End If

        Return strBCC

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetBCCOfMessage")
        Return Nothing
    End Function

    ''' <summary>
    ''' Works like GetBCCOfMessage for the CC list: one HTML row when any address exists, otherwise
    ''' an empty string.
    ''' </summary>
    Public Function GetCCOfMessage(ByVal message As MailMessage) As String
        On Error GoTo L0
        Dim strCC As String = ""

        If message.Cc.Count > 0 Then
            For Each address As MailAddress In message.Cc
                If strCC = "" Then
                    strCC = address.ToString().Replace("<", "&lt;").Replace(">", "&gt;")
                Else
                    strCC = strCC & "; " & address.ToString().Replace("<", "&lt;").Replace(">", "&gt;")
                End If
            Next
        End If

        If strCC <> "" Then
            strCC = "<tr><th style=""vertical-align:top;"">CC:</th><td style=""vertical-align:top;"">" & strCC & "</td></tr>"
        End If

        Return strCC

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetCCOfMessage")
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns only the escaped, "; "-joined address list with no row markup, because the header
    ''' template always contains a To row of its own.
    ''' </summary>
    Public Function GetToOfMessage(ByVal message As MailMessage) As String
        On Error GoTo L0
        Dim strTo As String = ""

        If message.To.Count > 0 Then
            For Each address As MailAddress In message.To
                If strTo = "" Then
                    strTo = address.ToString().Replace("<", "&lt;").Replace(">", "&gt;")
                Else
                    strTo = strTo & "; " & address.ToString().Replace("<", "&lt;").Replace(">", "&gt;")
                End If
            Next
        End If

        Return strTo

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetToOfMessage")
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills an HTML template with From, the local sent time, To, the optional CC and BCC rows,
    ''' Subject and the optional Attachments row, then appends it to the document as HTML, closed by
    ''' a horizontal rule.
    ''' </summary>
    Private Sub LoadHeaders(ByVal message As MailMessage, ByVal document As DocumentModel)
        On Error GoTo L0

        'Email
        Dim m_strHeaders As [String] = String.Format("
            <style>
              * {{ font-size: 12px; font-family: Calibri; }}
              th {{ text-align: left; padding-right: 24px; }}
            </style>
            <table>
              <tr><th style=""vertical-align:top;"">From:</th><td style=""vertical-align:top;"">{0}</td></tr>
              <tr><th style=""vertical-align:top;"">Sent:</th><td style=""vertical-align:top;"">{1}</td></tr>
              <tr><th style=""vertical-align:top;"">To:</th><td style=""vertical-align:top;"">{2}</td></tr>{3}{4}
              <tr><th style=""vertical-align:top;"">Subject:</th><td style=""vertical-align:top;"">{5}</td></tr>
              {6}
            </table><hr>", GetFromOfMessage(message, True), GetDateSent(message.Date), GetToOfMessage(message), GetCCOfMessage(message), GetBCCOfMessage(message), message.Subject, GetAttachmentNames(message.Attachments))

        ' LoadOptions.HtmlDefault makes the table and the style block render as formatted content
        ' rather than as literal text.
        document.Content.End.LoadText(m_strHeaders, LoadOptions.HtmlDefault)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.LoadHeaders")
    End Sub

    ''' <summary>
    ''' Returns one table row listing the file names of parts with disposition Attachment, joined
    ''' with ", ". It returns "" when there are none.
    ''' </summary>
    Private Function GetAttachmentNames(ByVal Attachments As AttachmentCollection) As String
        On Error GoTo L0

        ' A null collection leaves the function returning Nothing, and String.Format renders that
        ' as empty in the header template.
        If Attachments Is Nothing Then Exit Function

        Dim strAttach As String = ""

        If Attachments.Count > 0 Then
            For Each att As Attachment In Attachments.Where(Function(a) a.DispositionType = GemBox.Email.Mime.ContentDispositionType.Attachment)
                If strAttach = "" Then
                    strAttach = att.FileName
                Else
                    strAttach = strAttach & ", " & att.FileName
                End If
            Next
        End If

        If strAttach <> "" Then
            strAttach = "<tr><th style=""vertical-align:top;"">Attachments:</th><td style=""vertical-align:top;"">" & strAttach & "</td></tr>"
        End If

        Return strAttach
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetAttachmentNames")
        Return Nothing
    End Function

    ''' <summary>
    ''' Saves each part with disposition Attachment into OutputFolder under a legal Windows file
    ''' name and returns how many were written. On error the handler reports the current attachment
    ''' name, and Nothing becomes 0.
    ''' </summary>
    Private Function SaveAttachmentsToFolder(ByVal attachments As AttachmentCollection, ByVal OutputFolder As String) As Integer
        On Error GoTo L0

        Dim strFilePath As String = ""
        Dim Count As Integer = 0
        Dim strAttFileName As String = ""

        For Each att In attachments.Where(Function(a) a.DispositionType = GemBox.Email.Mime.ContentDispositionType.Attachment)
            strAttFileName = att.FileName
            ' The original file name is cleaned by GetValidWindowsFileName before it is joined to
            ' the folder, so names with characters not allowed on Windows can still be saved.
            strFilePath = fncClearEndSlash(OutputFolder) & "\" & GetValidWindowsFileName(strAttFileName)
            att.Save(strFilePath)
            Count = Count + 1
        Next

        Return Count

L0:
        Call subGlobalErrorHandler(Err.Description & vbNewLine & strAttFileName, Err.Number, Erl(), "mMain.SaveAttachmentsToFolder")
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes one message as a single-entry mbox file and then deletes its temporary .msg. The
    ''' routines in this module do not call it; the batch MBOX export collects all messages itself
    ''' instead.
    ''' </summary>
    Sub SaveToMboxFromMsgFile(ByVal TmpMsgFile As String, ByVal MboxFile As String)
        On Error GoTo L0

        Dim objEmail As GemBox.Email.MailMessage = Nothing

        objEmail = GemBox.Email.MailMessage.Load(TmpMsgFile)
        If objEmail IsNot Nothing Then
            Dim objMessageList As GemBox.Email.MailMessageCollection = New GemBox.Email.MailMessageCollection()
            objMessageList.Add(objEmail)

            'Save Mbox
            objMessageList.Save(MboxFile)
            objMessageList = Nothing
        End If

        objEmail = Nothing

        'Delete Msg temp File
        If My.Computer.FileSystem.FileExists(TmpMsgFile) = True Then
            ' The deletion ignores its own errors, so a locked temporary file does not send an
            ' already finished save to the handler.
            On Error Resume Next
            DeleteFileIOWithoutConfirmation(TmpMsgFile)
            Err.Clear()
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveToMboxFromMsgFile")
    End Sub

    ''' <summary>
    ''' Same header-then-body assembly as SaveToPdfFromMsg, without attachment embedding. The
    ''' extension of OutputFile decides the format that DocumentModel.Save writes.
    ''' </summary>
    Sub SaveEmailBodyToFile(ByVal TmpMsgFile As String, ByVal OutputFile As String)
        On Error GoTo L0
        If My.Computer.FileSystem.FileExists(TmpMsgFile) = False Then Exit Sub

        Dim objEmail As MailMessage = Nothing

        'Load the Main Message
        objEmail = MailMessage.Load(TmpMsgFile)
        If objEmail IsNot Nothing Then

            Dim document As New DocumentModel()
            LoadHeaders(objEmail, document)
            LoadBody(objEmail, document)
            ' With a .docx path from ProcesEmailsToDocxs, this writes a Word document.
            document.Save(OutputFile)
            document = Nothing

            'Delete Temp Msg File
            If My.Computer.FileSystem.FileExists(TmpMsgFile) = True Then
                DeleteFileIOWithoutConfirmation(TmpMsgFile)
            End If
        End If

        objEmail = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveEmailBodyToFile")
    End Sub

    ''' <summary>
    ''' Plain value type with public fields; each copy is independent, so changes made through a
    ''' copy do not reach enFilterData.
    ''' </summary>
    Public Structure structFilterData
        Public fKeyword As String
        Public fFrom As String
        Public fTo As String
        Public fIn As Integer
        Public fTime As String
        Public fTimeValue As String
        Public dteStartDate As Date
        Public dteEndDate As Date
    End Structure
End Module
