' Acts as the entry point of a client process started with a pipe-delimited argument string. Main
' splits and decodes that string into module and global state, reads team settings from the
' registry, and dispatches on the first field. The settings, template, license and support modes
' finish before any mail session is opened. The remaining modes need a successful database
' settings read and a started Redemption/RDO session, then either run the ID dialog or pass each
' listed mail to GenerateKBFromEmail.
Imports PeldeNor.PelviVanHelper


Module mMain

    ''' <summary>
    ''' Filled in Main from argument field 10 through DecodeValue.
    ''' </summary>
    Private ThreadEntry As mThreading.EmailThreadEntries

    Public Sub Main()
        On Error GoTo ErrorHandler

        Dim vntCommandLineArgumentArray
        Dim vntEntryIDArray
        Dim enActionMode As mVariables.enActionMode

        Dim vntReferencesArray As String = ""

        Dim vntEntryID As String
        Dim strtmp As String = ""
        Dim lngNewTicketID As Integer
        Dim intSourceDestinationIndex As Integer = 0

        ' The admin flag set here is replaced by False once a non-empty command line is found.
        mVariables.IsAdminMode = AdminMode()
        mVariables.blnAddinMode = False

        Application.EnableVisualStyles()
        Application.DoEvents()
        ' Falls back to "0" when the registry holds no Outlook version value.
        mVariables.intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

        ' Get the command line arguments
        Dim strCommandLineArgument As String
        strCommandLineArgument = Command()

        ' An empty command line shows the warning and returns directly, so subEnd is not called on
        ' this path.
        If (strCommandLineArgument = "") Then
            MsgBox("This application is designed to be executed from Outlook!", MsgBoxStyle.Critical, "Team Knowledgebase Add-in")
            Exit Sub
        End If

        mVariables.IsAdminMode = False

        mRedemption.Bit64App = IsOutlook64Bit()

        ' Every asterisk becomes a space and the ends are trimmed before splitting on "|". The
        ' field index then fixes the meaning, so "2|a|b" gives mode 2, user name a and email b.
        strCommandLineArgument = Trim(Replace(strCommandLineArgument, "*", " "))

        vntCommandLineArgumentArray = Split(strCommandLineArgument, "|")

        mVariables.objTeamSettings = New cTeamSettings
        objTeamSettings.ReadSettingsFromRegistry()

        showProgressDialog()

        ' Without a connection string, only the database settings dialog is shown before jumping
        ' to subEnd.
        If Trim(objTeamSettings.DBConnectionString) = "" Then

            EndProgressDialog()

            blnDBConfigureFromClientLook = True

            Dim objfrmManagerSettingsDB As frmManagerSettingsDB = Nothing
            objfrmManagerSettingsDB = New frmManagerSettingsDB
            If Not objfrmManagerSettingsDB Is Nothing Then
                objfrmManagerSettingsDB.TopMost = True
                objfrmManagerSettingsDB.ShowDialog()
                objfrmManagerSettingsDB = Nothing
            End If

            GoTo EXIT_Renamed

        End If


        ' Resume Next lets a command line with fewer fields run on. Indexing past the end raises
        ' an error, which is skipped, so that variable keeps its earlier value. Err.Clear below
        ' discards the last such error.
        On Error Resume Next

        enActionMode = vntCommandLineArgumentArray(0)

        mRedemption.OutlookCurrentUserName = DecodeValue(vntCommandLineArgumentArray(1))
        mRedemption.OutlookCurrentUserEmail = DecodeValue(vntCommandLineArgumentArray(2))

        On Error Resume Next

        strRootFolderPath = DecodeValue(vntCommandLineArgumentArray(3))
        RootFolderStoreID = DecodeValue(vntCommandLineArgumentArray(4))
        RootFolderEntryID = DecodeValue(vntCommandLineArgumentArray(5))
        vntReferencesArray = DecodeValue(vntCommandLineArgumentArray(6))
        ' The references field holds entry IDs separated by CRLF.
        vntEntryIDArray = Split(vntReferencesArray, vbCrLf)
        SelectedKey = DecodeValue(vntCommandLineArgumentArray(7))
        ' Hyphens are removed before the numeric test, so "12-34" becomes 1234. Non-numeric text
        ' leaves the ticket ID at 0.
        strtmp = Replace(DecodeValue(vntCommandLineArgumentArray(8)), "-", "")

        If IsNumeric(strtmp) Then
            lngNewTicketID = CInt(strtmp)
        End If

        intSourceDestinationIndex = vntCommandLineArgumentArray(9)
        ThreadEntry = DecodeValue(vntCommandLineArgumentArray(10))

        strAutomatedNotificationSnippetEntry = DecodeValue(vntCommandLineArgumentArray(11))

        DecodeValue(vntCommandLineArgumentArray(12))
        DecodeValue(vntCommandLineArgumentArray(13))

        Err.Clear()

        On Error GoTo ErrorHandler


        objTeamSettings = New cTeamSettings
        objTeamSettings.ReadSettingsFromRegistry()

        ' The modes in this chain do not need the RDO session, and each closes the progress dialog
        ' before showing its own UI.
        If enActionMode = enActionMode.aSettingsKnowledgeBase Then

            EndProgressDialog()

            objTeamSettings.ReadSettingsFromDB(True)

            subSendMessage(CStr(1))

            GoTo EXIT_Renamed

        ElseIf enActionMode = enActionMode.aSettingsConfiguration Then

            EndProgressDialog()

            blnDBConfigureFromClientLook = True

            Dim objfrmManagerSettingsDB As frmManagerSettingsDB = Nothing
            objfrmManagerSettingsDB = New frmManagerSettingsDB
            iAdminSections = eAdminSections.ConfigureDB
            If Not objfrmManagerSettingsDB Is Nothing Then
                objfrmManagerSettingsDB.TopMost = True
                objfrmManagerSettingsDB.ShowDialog()
                objfrmManagerSettingsDB = Nothing
            End If

        ElseIf enActionMode = enActionMode.aShowTemplates Then

            EndProgressDialog()

            Dim objfrmTemplates As New frmTemplates
            objfrmTemplates.TopMost = True
            objfrmTemplates.ShowDialog()
            objfrmTemplates = Nothing

            GoTo EXIT_Renamed

        ElseIf enActionMode = enActionMode.aSettingsLicense Then

            ' The license form is shown only when the database read succeeds. EndProgressDialog
            ' runs again after the If, so the progress dialog also closes on failure.
            If (objTeamSettings.ReadSettingsFromDB(False)) Then
                EndProgressDialog()

                Dim objfrmLicense = New fLicense()

                objfrmLicense.TopMost = True
                objfrmLicense.ShowDialog()
                objfrmLicense = Nothing
            End If

            EndProgressDialog()
            GoTo EXIT_Renamed

        ElseIf enActionMode = enActionMode.aSettingsSupport Then

            EndProgressDialog()

            mLicense.ShowSupportSubscription()

            GoTo EXIT_Renamed

        End If


        ' Redemption and the RDO session are started before the validity test, so an invalid
        ' session still reaches subEnd after they have started.
        blnValidSession = objTeamSettings.ReadSettingsFromDB(False)

        funcStartRedemption()

        StartRdoSession()

        If Not blnValidSession Then

            GoTo EXIT_Renamed

        End If


        If enActionMode = enActionMode.aEnsureIDs Then
            EndProgressDialog()

            Dim strFolderPath As String = ""
            strFolderPath = strRootFolderPath

            EnsureIDs(strFolderPath)


            GoTo EXIT_Renamed
        End If

        If enActionMode = enActionMode.aCreateKBByDrop Then

            ' SelectedKey is passed as the target KB folder path for every dropped item.
            For Each vntEntryID In vntEntryIDArray
                ' in case of Folder Item not selected but clicked as right click
                If Not (vntEntryID = "") Then
                    GenerateKBFromEmail(RootFolderStoreID, vntEntryID, SelectedKey)
                End If
            Next


        End If


' Every dispatch path that jumps or falls through ends here, so subEnd runs once on normal
' completion.
EXIT_Renamed:


        subEnd()
        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Client.Main", "")

    End Sub

    ''' <summary>
    ''' Creates the item only when both the folder from the path and the mail from its IDs resolve;
    ''' otherwise nothing is written. The new item takes the mail's subject and HTML body with CID
    ''' images. It also gets default category and type fields, and the current user as author and
    ''' editor.
    ''' </summary>
    Public Sub GenerateKBFromEmail(strMailStoreID As String, strMailEntryID As String, KBFolderPath As String)
        On Error GoTo ErrorHandler

        Dim objNewKB As Object = Nothing
        Dim objSelectedMailItem As Object = Nothing
        Dim ID As Integer = 0
        Dim strSubject As String = ""
        Dim objKBFolder As Object = Nothing

        objKBFolder = funcFolderFromPathRDO(KBFolderPath, False)

        If Not objKBFolder Is Nothing Then
            objSelectedMailItem = GetItemFromID_RDO(strMailEntryID, strMailStoreID)
            If Not objSelectedMailItem Is Nothing Then
                strSubject = objSelectedMailItem.Subject
                objNewKB = objKBFolder.Items.Add(KB_MESSAGE_CLASSS)
                objNewKB.Subject = strSubject

                Call subSetUserDefinedFieldValueRDO(objNewKB, "KB.FolderPath", KBFolderPath, VariantType.String, False, False)
                Call subSetUserDefinedFieldValueRDO(objNewKB, "KB.ProblemCategory", objTeamSettings.strDefaultProblemCategory, VariantType.String, False, False)
                Call subSetUserDefinedFieldValueRDO(objNewKB, "KB.ProblemType", objTeamSettings.strDefaultProblemType, VariantType.String, False, False)
                Call subSetUserDefinedFieldValueRDO(objNewKB, "KB.Author", mRedemption.OutlookCurrentUserName, VariantType.String, False, False)
                Call subSetUserDefinedFieldValueRDO(objNewKB, "KB.Editor", mRedemption.OutlookCurrentUserName, VariantType.String, False, False)

                CopyHTMLCIDImagesFromItemToItemRDO(objSelectedMailItem, objNewKB, True, Nothing, "", False, "", "", False)

                ' An ID of 0 counts as False, so no ID fields are written and the subject stays
                ' unchanged.
                ID = GetNewKBID()

                If ID Then
                    Call subSetUserDefinedFieldValueRDO(objNewKB, "KB.ID", ID, VariantType.String, False, False)
                    ' KB.IDS is the ID offset by 100000000 and stored as text, so ID 42 gives
                    ' "100000042".
                    Call subSetUserDefinedFieldValueRDO(objNewKB, "KB.IDS", CStr(ID + 100000000L), VariantType.String, False, False)
                    ' A nonzero setting rewrites the subject through GetKBSubjectWithID using the
                    ' plain mail subject.
                    If objTeamSettings.intAddIdToKBSubject Then
                        objNewKB.Subject = GetKBSubjectWithID(ID, strSubject)
                    End If
                End If

                ' Save comes after all fields, the body copy and the ID have been set, so a single
                ' save persists them together.
                objNewKB.Save()

                ReleaseCOM(objNewKB)
                objNewKB = Nothing

                ReleaseCOM(objSelectedMailItem)
                objSelectedMailItem = Nothing
            End If
        End If

        objKBFolder = Nothing

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "StandardTB.GenerateKBFromEmail", "")

    End Sub
    ''' <summary>
    ''' Returns the item found from EntryID and StoreID only when IsUnSupportedEmailFormat reports
    ''' True for it. A missing item or a False result makes the function exit and return Nothing.
    ''' </summary>
    Public Function UpdateExistingIssueItem(TicketID As Integer, StoreID As String, EntryID As String, Entry As mThreading.EmailThreadEntries, Optional strSnippetMessage As String = "", Optional blnForceUpdate As Boolean = False, Optional ByRef blnTicketDoesNotExist As Boolean = False) As Object
        On Error GoTo ErrorHandler

        Dim objItem As Object = Nothing

        ' Lookup errors are suppressed so that an unresolvable ID leaves objItem as Nothing
        ' instead of entering the error handler.
        On Error Resume Next
        objItem = GetItemFromID_RDO(EntryID, StoreID)
        Call Err.Clear()

        On Error GoTo ErrorHandler
        If objItem Is Nothing Then
            Exit Function
        End If

        If Not IsUnSupportedEmailFormat(objItem) Then
            Exit Function
        End If

        Return objItem

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "UpdateExistingIssueItem", "")

    End Function

    ''' <summary>
    ''' Hands the folder path to frmEnsureIDs and blocks in its modal dialog until it closes.
    ''' </summary>
    Private Sub EnsureIDs(strFolderPath As String)
        On Error GoTo ErrorHandler

        Dim objfrmEnsureIDs As frmEnsureIDs = New frmEnsureIDs

        objfrmEnsureIDs.strFolderPath = strFolderPath
        objfrmEnsureIDs.TopMost = True
        objfrmEnsureIDs.ShowDialog()


        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Addin.EnsureIDs", "")

    End Sub


End Module
