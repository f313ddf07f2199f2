''' <summary>
''' Holds a team's add-in settings in public fields and moves them between three stores: the local
''' registry, a settings database reached through fncReturnDBRecordset, and in-memory list objects.
''' ReadSettingsFromRegistry loads the registry values, unpacks the pipe-joined connection fields
''' and builds DBConnectionString from them. ReadSettingsFromDB then fills the list objects from the
''' database tables, rebuilds the category-to-types map and mirrors the result back into the
''' registry through SaveDBSettingsToRegistry. SaveSettingsToDB writes one section, or all of them,
''' back to their tables and then refreshes the same registry copy. The shared state is these fields
''' plus globals such as IsAdminMode, the template display arrays and strLicenseXML.
''' </summary>
Public Class cTeamSettings
    ''' <summary>
    ''' Selects which connection string format BuildConnectionString produces. When it is the Access
    ''' choice, both registry save methods also copy DBConnectionString into AccessFolderPath before
    ''' storing it.
    ''' </summary>
    Public DBChoice As enReportTo
    ''' <summary>
    ''' For the Access choice this equals AccessFolderPath. For the server choices it is assembled
    ''' from Server, Database and the credential fields, and it is "" when Server is empty.
    ''' </summary>
    Public DBConnectionString As String
    ''' <summary>
    ''' Persisted under the registry key "DBConnectionString" and read back into this field, not
    ''' into DBConnectionString, which is rebuilt on every read.
    ''' </summary>
    Public AccessFolderPath As String
    ''' <summary>
    ''' Positional text "Server|Database|IntegratedSecurity|UserName|Password", produced by
    ''' WriteDatabaseInfo and split by ReadDatabaseInfo. Both must keep the same order, or values
    ''' land in the wrong fields.
    ''' </summary>
    Private DatabaseInfo As String
    Public Server As String
    Public Database As String
    Public UserName As String
    Public Password As String
    ''' <summary>
    ''' Used as a flag. BuildConnectionString converts it to Boolean, so any nonzero value selects a
    ''' trusted connection for the MSSQL choice.
    ''' </summary>
    Public IntegratedSecurity As Integer
    Public InstallDate As Date
    ''' <summary>
    ''' Several Integer fields below act as on/off values. InitializeSettingsListData sets some to
    ''' -1, which Visual Basic converts to True, while other defaults here use 1.
    ''' </summary>
    Public intUpgradeChoice As Integer = 0
    ''' <summary>
    ''' The registry key and the GeneralSettings key use this same spelling, so renaming either one
    ''' would stop previously stored values from being found.
    ''' </summary>
    Public strUpgradeFoderPath As String
    Public intUpgradeDisplayMessage As Integer = 0
    Public intAllowPreFillOnTicketFromMail As Integer = 1
    Public intMultipleTicketsPreFillingCount As Integer = 1
    Public intNotifyUsersOnNewKB As Integer = 0
    Public strNotifyUsersOnNewKB As String = ""
    Public intClickSendReceived As Integer = 1
    Public strDateFormat As String
    Public strTimeFormat As String
    Public strDateTimeFormat As String
    Public intDontAllowUsersToGenerateKBs As Integer
    Public intDontAllowUserToEditKB As Integer
    Public intAddIdToKBSubject As Integer = 0
    Public intIDPlacement As Integer = 0
    Public FormLogoPath As String
    ''' <summary>
    ''' Filled either from registry text or from tProblemCategories. Its dicList values are pairs
    ''' whose Value, once trimmed and decoded, is the category name used by
    ''' LoadProblemTypeCollection.
    ''' </summary>
    Public dicProblemCategories As New cSingleList
    ''' <summary>
    ''' Each entry carries a ProblemCategory and a ProblemType. GetProblemTypesStringForACategory
    ''' groups these entries by category.
    ''' </summary>
    Public dicProblemTypes As New cProblemTypes

    ''' <summary>
    ''' Maps each decoded category name to the list of its problem types. LoadProblemTypeCollection
    ''' clears and rebuilds it, and when two categories decode to the same name, the first one
    ''' stays.
    ''' </summary>
    Public problemCategoryTypes As New Dictionary(Of String, cPlainList)
    Public objCustomFields As New cCustomFields
    Public objCustomLists As New cCustomLists
    Public objConfiguredListsMail As New cConfiguredLists

    Public GeneralSettings As New cGeneralSettings
    ''' <summary>
    ''' Built only by ReadSettingsFromRegistry, from the pipe-joined text of dicProblemCategories.
    ''' </summary>
    Public ProblemCategoriesList As List(Of String)
    Public ProblemTypesList As List(Of String)
    Public objProblemTypesAllList As New cPlainList

    Public MessageTemplates As New cMessageTemplates()
    ''' <summary>
    ''' Filled from tCounterSettings by both ReadSettingsFromDB and ReloadSettingsDB.
    ''' </summary>
    Public CounterSettings As New cOutlookSettings()

    Public intUseDedicatedRibbonTabExplorer As Integer
    Public intUseDedicatedRibbonTabInspector As Integer
    Public InspectorRibbonPlacement As Integer
    Public ExplorerRibbonPlacement As Integer
    ''' <summary>
    ''' Starts as -1 here, but ReadSettingsFromRegistry replaces it with "1" when the registry key
    ''' is absent.
    ''' </summary>
    Public intContextMenuOnTop As Integer = -1
    Public HidePopupMessage As Integer
    Public strDefaultProblemCategory As String
    Public strDefaultProblemType As String
    ''' <summary>
    ''' Raw registry text for the two problem lists. ReadSettingsFromRegistry parses it into
    ''' dicProblemCategories and dicProblemTypes.
    ''' </summary>
    Public ProblemCategories As String
    Public ProblemTypes As String
    Private CustomFields As String
    Public strReplyTemplates As String
    Private ProblemType() As cPlainList

    Public ReplyTemplates As New cReplyTemplates
    Public strNotificationTemplate1 As String
    Public intUseReplyTemplate As Integer = -1
    Public intReplyAll As Integer = 0

    Public Enum CHOICE_UPDATE
        ProblemCategory = 1
        ProblemType = 2
    End Enum

    ''' <summary>
    ''' Fills the shared display-caption arrays, two reply captions and one notification caption,
    ''' and loads the default reply and message templates. As a result, a new instance has templates
    ''' before any registry or database read. ReDim without Preserve discards whatever those shared
    ''' arrays held, each time an instance is created.
    ''' </summary>
    Sub New()
10:
        On Error GoTo ERH
20:
        ' Upper bound 1 gives two slots, index 0 and index 1.
        ReDim REPLY_MESSAGETEMPLATE_DISPLAY(1)
30:
        REPLY_MESSAGETEMPLATE_DISPLAY(0) = LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT
40:
        REPLY_MESSAGETEMPLATE_DISPLAY(1) = LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE
70:
        ' A fresh object replaces the one made by the field initializer, and the default loader
        ' then fills it.
        ReplyTemplates = New cReplyTemplates()
80:
        Call subLoadDefaultReplyTemplates(ReplyTemplates)
90:
        ReDim PRO_MESSAGETEMPLATE_DISPLAY(0)
180:
        PRO_MESSAGETEMPLATE_DISPLAY(0) = LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION
300:
        MessageTemplates = New cMessageTemplates()
310:
        Call subLoadDefaultTemplates(MessageTemplates)
        CounterSettings = New cOutlookSettings()
320:
        Exit Sub
ERH:
330:
        Call subGlobalErrorHandler(Err, Erl, "Global.New", "")
    End Sub
    ''' <summary>
    ''' Joins the five connection fields with "|", stores the result in DatabaseInfo and returns it.
    ''' For example, Server "srv", Database "db", IntegratedSecurity -1 and an empty user and
    ''' password give "srv|db|-1||". The values must not contain "|", because ReadDatabaseInfo
    ''' splits on that character by position.
    ''' </summary>
    Private Function WriteDatabaseInfo() As String
10:
        On Error GoTo ERH
20:
        DatabaseInfo = Server
30:
        DatabaseInfo = DatabaseInfo & "|" & Database
40:
        DatabaseInfo = DatabaseInfo & "|" & IntegratedSecurity
50:
        DatabaseInfo = DatabaseInfo & "|" & UserName
60:
        DatabaseInfo = DatabaseInfo & "|" & Password
70:
        Return DatabaseInfo
ERH:
90:
        Call subGlobalErrorHandler(Err, Erl, "MySettings.WriteDatabaseInfo", "")
    End Function

    ''' <summary>
    ''' Writes the user-interface choices and then calls SaveDBSettingsToRegistry, which writes
    ''' DatabaseInfo, DBConnectionString, DBChoice and ConfiguredListsMail a second time. Resume
    ''' Next lets each remaining write run after a failed one, and Err.Clear drops the last error
    ''' before the method exits.
    ''' </summary>
    Sub SaveSettingsToRegistry()
10:
        On Error Resume Next
20:
        Call WriteSettingToRegistry("", "DatabaseInfo", WriteDatabaseInfo())
30:
        ' For Access, the active connection string is the folder path, so it goes back into
        ' AccessFolderPath before being stored. For server choices the key keeps the last Access
        ' path, while the server details travel in DatabaseInfo.
        If DBChoice = enReportTo.ReportToAccess Then
            AccessFolderPath = DBConnectionString
        End If
40:
        Call WriteSettingToRegistry("", "DBConnectionString", AccessFolderPath)
50:
        ' CStr of the enum stores its numeric value, which ReadSettingsFromRegistry reads back
        ' with CInt.
        Call WriteSettingToRegistry("", "DBChoice", CStr(DBChoice))
60:
        Call WriteSettingToRegistry("", "ConfiguredListsMail", objConfiguredListsMail.ToStringValues())
80:
        Call WriteSettingToRegistry("", "intHidePopupMessage", HidePopupMessage)
100:
        Call WriteSettingToRegistry("", "intUseDedicatedRibbonTabExplorer", intUseDedicatedRibbonTabExplorer)
110:
        Call WriteSettingToRegistry("", "intUseDedicatedRibbonTabInspector", intUseDedicatedRibbonTabInspector)
120:
        Call WriteSettingToRegistry("", "InspectorRibbonPlacement", InspectorRibbonPlacement)
130:
        Call WriteSettingToRegistry("", "ExplorerRibbonPlacement", ExplorerRibbonPlacement)
140:
        Call WriteSettingToRegistry("", "intContextMenuOnTop", intContextMenuOnTop)
150:
        Call WriteSettingToRegistry("", "strDefaultProblemCategory", strDefaultProblemCategory)
160:
        Call WriteSettingToRegistry("", "strDefaultProblemType", strDefaultProblemType)
170:
        Call WriteSettingToRegistry("", "intUseReplyTemplate", intUseReplyTemplate)
        Call WriteSettingToRegistry("", "intReplyAll", intReplyAll)
180:
        ' Writes the database-side settings as well, so one call leaves the registry holding the
        ' full set.
        Call SaveDBSettingsToRegistry()
190:
        Err.Clear()
200:
        Exit Sub
210:
        Call subGlobalErrorHandler(Err, Erl, "SaveSettingsToLocalCache", "")
    End Sub
    ''' <summary>
    ''' Writes the connection data, upgrade and knowledge-base options and the serialized list
    ''' objects to the registry, then sends message 555. ReadSettingsFromDB and SaveSettingsToDB
    ''' call it so that the registry mirrors what was loaded from or written to the database. Any
    ''' failed write jumps to the handler, which skips the writes after it and the message.
    ''' </summary>
    Sub SaveDBSettingsToRegistry()
10:
        On Error GoTo ERH
20:
        Call WriteSettingToRegistry("", "DatabaseInfo", WriteDatabaseInfo())
30:
        If DBChoice = enReportTo.ReportToAccess Then
            AccessFolderPath = DBConnectionString
        End If
40:
        Call WriteSettingToRegistry("", "DBConnectionString", AccessFolderPath)
50:
        Call WriteSettingToRegistry("", "DBChoice", CStr(DBChoice))
60:
        Call WriteSettingToRegistry("", "ConfiguredListsMail", objConfiguredListsMail.ToStringValues())
70:
        Call WriteSettingToRegistry("", "intUpgradeChoice", intUpgradeChoice)
80:
        Call WriteSettingToRegistry("", "strUpgradeFoderPath", strUpgradeFoderPath)
90:
        Call WriteSettingToRegistry("", "intUpgradeDisplayMessage", intUpgradeDisplayMessage)
100:
        Call WriteSettingToRegistry("", "intAllowPreFillOnTicketFromMail", intAllowPreFillOnTicketFromMail)
120:
        Call WriteSettingToRegistry("", "intDontAllowUsersToGenerateKBs", intDontAllowUsersToGenerateKBs)
130:
        Call WriteSettingToRegistry("", "intDontAllowUserToEditKB", intDontAllowUserToEditKB)
150:
        Call WriteSettingToRegistry("", "intAddIdToKBSubject", intAddIdToKBSubject)
160:
        Call WriteSettingToRegistry("", "intIDPlacement", intIDPlacement)
190:
        Call WriteSettingToRegistry("", "intMultipleTicketsPreFillingCount", intMultipleTicketsPreFillingCount)
200:
        Call WriteSettingToRegistry("", "intNotifyUsersOnNewKB", intNotifyUsersOnNewKB)
210:
        Call WriteSettingToRegistry("", "strNotifyUsersOnNewKB", strNotifyUsersOnNewKB)
220:
        Call WriteSettingToRegistry("", "FormLogoPath", FormLogoPath)
230:
        ' Each list object is stored through ToText, and ReadSettingsFromRegistry restores it
        ' through FromString. Both sides must agree on the text format.
        Call WriteSettingToRegistry("", "ProblemCategories", dicProblemCategories.ToText())
240:
        Call WriteSettingToRegistry("", "ProblemTypes", dicProblemTypes.ToText())
250:
        Call WriteSettingToRegistry("", "CustomFields", objCustomFields.ToText())
260:
        Call WriteSettingToRegistry("", "CustomLists", objCustomLists.ToText())
270:
        ' Reached only after every write above has succeeded.
        Call subSendMessage(555)
280:
        Exit Sub
ERH:
290:
        Call subGlobalErrorHandler(Err, Erl, "Global.SaveTeamSettingsToRegistry", "")
    End Sub

    ''' <summary>
    ''' Splits DatabaseInfo into the five connection fields by position, then rebuilds
    ''' DBConnectionString. DBChoice and AccessFolderPath must already be read, as
    ''' ReadSettingsFromRegistry does before calling this.
    ''' </summary>
    Private Sub ReadDatabaseInfo()
10:
        On Error GoTo ERH
20:
        If DatabaseInfo <> "" Then
30:
            Dim arr = Split(DatabaseInfo, "|")
40:
            ' At least two parts are needed, so text without a pipe leaves the fields unchanged.
            ' Under Resume Next a short value such as "srv|db" sets Server and Database, and the
            ' index errors for the missing parts are skipped. A non-numeric third part leaves
            ' IntegratedSecurity unchanged.
            If UBound(arr) > 0 Then
                On Error Resume Next
50:
                Server = arr(0)
60:
                Database = arr(1)
70:
                IntegratedSecurity = CInt(arr(2))
80:
                UserName = arr(3)
90:
                Password = arr(4)
                ' Resume Next stays in effect after the If, so once this branch has run, an error
                ' on the BuildConnectionString line is skipped rather than sent to ERH.
                Err.Clear()
100:
            End If
110:
        End If
        ' Runs even when DatabaseInfo is empty. The Access choice then yields AccessFolderPath,
        ' and a server choice with no Server yields "".
        DBConnectionString = BuildConnectionString(DBChoice)
120:
        Exit Sub
ERH:
130:
        Call subGlobalErrorHandler(Err, Erl, "MySettings.ReadDatabaseInfo", "")
    End Sub
    ''' <summary>
    ''' The DBChoice parameter hides the field of the same name, so the choice passed in decides the
    ''' format. The result is "" when Server is empty or the choice is unknown. As a side effect an
    ''' empty Database field is set to "PelviVanSettingsDB". If an error is raised, the handler runs
    ''' and Nothing is returned.
    ''' </summary>
    Private Function BuildConnectionString(DBChoice As enReportTo) As String
10:
        On Error GoTo ERH
20:
        Dim connstring As String = ""
30:
        Select Case DBChoice
            Case enReportTo.ReportToAccess
40:
                ' The folder path is returned unchanged, and no default database name is applied.
                connstring = AccessFolderPath
90:
            Case enReportTo.ReportToAzure
100:
                If Server <> "" Then
110:
                    ' Server holds only the short server name. For example, Server "kb" with user
                    ' "u" gives "Server=tcp:kb.database.windows.net,1433;Password=...;User
                    ' ID=u;Trusted_Connection=False;Encrypt=True;Database=PelviVanSettingsDB". Azure
                    ' always uses a SQL login, whatever IntegratedSecurity holds.
                    connstring = "Server=tcp:" & Server & ".database.windows.net,1433"
120:
                    connstring = connstring & ";Password=" & Password & ";User ID=" & UserName
130:
                    connstring = connstring & ";Trusted_Connection=False"
140:
                    connstring = connstring & ";Encrypt=True"
160:
                    If Database = "" Then Database = "PelviVanSettingsDB"
170:
                    connstring = connstring & ";Database=" & Database
180:
                End If
190:
            Case enReportTo.ReportToMSSQL
200:
                If Server <> "" Then
210:
                    ' For example, Server "srv" with an empty Database and IntegratedSecurity -1
                    ' gives "Server=srv;Trusted_Connection=True;Database=" followed by the default
                    ' name. With IntegratedSecurity 0, user "u" and password "p", the middle part
                    ' becomes ";Password=p;User ID=u".
                    connstring = "Server=" & Server
220:
                    If Database = "" Then Database = "PelviVanSettingsDB"
240:
                    ' The Integer converts to Boolean here, so 1 and -1 both choose a trusted
                    ' connection and only 0 sends the stored credentials.
                    If IntegratedSecurity Then
230:
                        connstring = connstring & ";Trusted_Connection=True"
260:
                    Else
270:
                        connstring = connstring & ";Password=" & Password & ";User ID=" & UserName
280:
                    End If
300:
                    connstring = connstring & ";Database=" & Database
310:
                End If
320:
        End Select
        Return connstring
ERH:
340:
        Call subGlobalErrorHandler(Err, Erl, "MySettings.BuildConnectionString", "")
    End Function
    ''' <summary>
    ''' Loads the registry copy of every setting. DBChoice, AccessFolderPath and DatabaseInfo come
    ''' first because ReadDatabaseInfo needs all three. Most Integer fields are assigned straight
    ''' from strings, so a non-numeric value raises an error and jumps to ERH, and every setting
    ''' after it keeps its previous value.
    ''' </summary>
    Sub ReadSettingsFromRegistry()
10:
        On Error GoTo ERH
20:
        ' The default "0" is used when the key is absent. The value was stored as the enum's
        ' number by CStr.
        DBChoice = CInt(ReadSettingFromRegistry("", "DBChoice", "0"))
30:
        AccessFolderPath = ReadSettingFromRegistry("", "DBConnectionString", "")
40:
        DatabaseInfo = ReadSettingFromRegistry("", "DatabaseInfo", "")
50:
        Call ReadDatabaseInfo()
60:
        ' A new object drops earlier entries before the stored text is parsed.
        objConfiguredListsMail = New cConfiguredLists()
70:
        Dim str As String = ReadSettingFromRegistry("", "ConfiguredListsMail", "")
80:
        Call objConfiguredListsMail.FromString(str)
90:
100:
        intUpgradeChoice = ReadSettingFromRegistry("", "intUpgradeChoice", "1")
110:
        strUpgradeFoderPath = ReadSettingFromRegistry("", "strUpgradeFoderPath", "")
120:
        intUpgradeDisplayMessage = ReadSettingFromRegistry("", "intUpgradeDisplayMessage", "0")
130:
        On Error GoTo ERH
140:
        ' Registry defaults can differ from the field initializers. For example,
        ' intAllowPreFillOnTicketFromMail starts at 1 but becomes -1 here when its key is missing.
        intAllowPreFillOnTicketFromMail = ReadSettingFromRegistry("", "intAllowPreFillOnTicketFromMail", "-1")
150:
        intMultipleTicketsPreFillingCount = ReadSettingFromRegistry("", "intMultipleTicketsPreFillingCount", "1")
160:
        intAddIdToKBSubject = ReadSettingFromRegistry("", "intAddIdToKBSubject", "-1")
170:
        intIDPlacement = ReadSettingFromRegistry("", "intIDPlacement", "0")
180:
        intDontAllowUsersToGenerateKBs = ReadSettingFromRegistry("", "intDontAllowUsersToGenerateKBs", "0")
190:
        intDontAllowUserToEditKB = ReadSettingFromRegistry("", "intDontAllowUserToEditKB", "0")
200:
        intNotifyUsersOnNewKB = ReadSettingFromRegistry("", "intNotifyUsersOnNewKB", "0")
210:
        strNotifyUsersOnNewKB = ReadSettingFromRegistry("", "strNotifyUsersOnNewKB", "")
220:
        intClickSendReceived = ReadSettingFromRegistry("", "intClickSendReceived", "1")
230:
        intContextMenuOnTop = ReadSettingFromRegistry("", "intContextMenuOnTop", "1")
240:
        InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
250:
        ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")
260:
        intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
270:
        intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")
280:
        HidePopupMessage = ReadSettingFromRegistry("", "intHidePopupMessage", "0")
290:
        strDefaultProblemCategory = ReadSettingFromRegistry("", "strDefaultProblemCategory", "")
300:
        strDefaultProblemType = ReadSettingFromRegistry("", "strDefaultProblemType", "")
310:
        intUseReplyTemplate = ReadSettingFromRegistry("", "intUseReplyTemplate", "1")
        intReplyAll = ReadSettingFromRegistry("", "intReplyAll", "0")
320:
        FormLogoPath = ReadSettingFromRegistry("", "FormLogoPath", "")
330:
        ProblemCategories = ReadSettingFromRegistry("", "ProblemCategories", "")
340:
        ProblemTypes = ReadSettingFromRegistry("", "ProblemTypes", "")
350:
        CustomFields = ReadSettingFromRegistry("", "CustomFields", "")
360:
        ' The category text is parsed first and then re-joined with "|" to build
        ' ProblemCategoriesList.
        Call dicProblemCategories.FromString(ProblemCategories)
370:
        Dim strProblemCategories = dicProblemCategories.ToString2("|")
380:
        ' If ToString2 returns "", Split yields one empty element, so the list then holds a single
        ' "" entry rather than none.
        ProblemCategoriesList = New List(Of String)(Split(strProblemCategories, "|"))
390:
        Call dicProblemTypes.FromString(ProblemTypes)
400:
        Call objCustomFields.FromString(CustomFields)
410:
        ' Replaced before reading. Parsing happens only for non-empty text, so a missing key
        ' leaves an empty collection.
        objCustomLists = New cCustomLists
420:
        Dim strCustomLists As String = ReadSettingFromRegistry("", "CustomLists", "")
430:
        If strCustomLists <> "" Then
440:
            Call objCustomLists.FromString(strCustomLists)
450:
        End If
460:
        ' Needs both problem lists to be parsed, so it must follow both FromString calls above.
        Call LoadProblemTypeCollection()
470:
        strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
480:
        ReplyTemplates = New cReplyTemplates()
490:
        ' When templates are stored, they are parsed and the defaults are still applied
        ' afterwards. When none are stored, the defaults are written to the registry and read
        ' back, so strReplyTemplates matches the stored text.
        If strReplyTemplates <> "" Then
500:
            ReplyTemplates.FromString(strReplyTemplates)
510:
            subLoadDefaultReplyTemplates(ReplyTemplates)
520:
        Else
530:
            subLoadDefaultReplyTemplates(ReplyTemplates)
540:
            WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues)
550:
            strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
560:
        End If
570:
        ' Reached only when no earlier step raised an error.
        blnValidSession = ValidSession.IsValidSession()
610:
        Exit Sub
ERH:
620:
        Call subGlobalErrorHandler(Err, Erl, "cTeamSettings.ReadSettingsFromLocalCache", "")
    End Sub
    ''' <summary>
    ''' Writes only the reply templates. Resume Next and Err.Clear keep any write failure from
    ''' reaching the caller.
    ''' </summary>
    Sub SaveReplyTemplatesToLocalCache()
10:
        On Error Resume Next
20:
        Call WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues())
30:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Takes the current culture's short date and short time patterns, uses fixed fallbacks for
    ''' empty ones and joins the two with a space. A culture with "M/d/yyyy" and "h:mm tt" gives
    ''' "M/d/yyyy h:mm tt".
    ''' </summary>
    Sub GetDateTimeFormat()
10:
        On Error GoTo ERH
20:
        strDateFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
30:
        If strDateFormat = "" Then strDateFormat = "M/d/yyyy"
40:
        strTimeFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
50:
        If strTimeFormat = "" Then strTimeFormat = "h:mm:ss tt"
60:
        strDateTimeFormat = strDateFormat & " " & strTimeFormat
70:
        Exit Sub
ERH:
80:
        Call subGlobalErrorHandler(Err, Erl, "Global.GetDateTimeFormat", "")
    End Sub

    ''' <summary>
    ''' Sets the values a new database starts with. SaveInitialSettings calls it when blnNewDB is
    ''' True, before copying the fields into GeneralSettings.
    ''' </summary>
    Public Sub InitializeSettingsListData()
10:
        On Error GoTo ERH
20:
        intAllowPreFillOnTicketFromMail = -1
30:
        intAddIdToKBSubject = -1
40:
        intUpgradeChoice = -1
50:
        strUpgradeFoderPath = ""
60:
        intUpgradeDisplayMessage = -1
70:
        Exit Sub
ERH:
80:
        Call subGlobalErrorHandler(Err, Erl, "TeamSettings.Initialize", "")
    End Sub
    ''' <summary>
    ''' Handles only the CounterSettings section. Any other section runs no query and returns False.
    ''' True means the query returned a table that was loaded.
    ''' </summary>
    Function ReloadSettingsDB(iLocalAdminSections As eAdminSections) As Boolean
10:
        On Error GoTo ERH
20:
        Dim rsRecs As DataTable = Nothing
30:
        Dim blnDataLoaded = False
40:
        Select Case iLocalAdminSections
            Case eAdminSections.CounterSettings
50:
                Dim strSQL_tCounterSettings As String = "SELECT * FROM tCounterSettings"
                rsRecs = fncReturnDBRecordset(strSQL_tCounterSettings, Nothing, True, False)
60:
                If Not rsRecs Is Nothing Then
70:
                    CounterSettings.FromRecordset(rsRecs)
80:
                    blnDataLoaded = True
90:
                End If
100:
        End Select
110:
        Return blnDataLoaded
ERH:
130:
        Call subGlobalErrorHandler(Err, Erl, "TeamSettings.ReloadSettingsDB", "")
    End Function

    ''' <summary>
    ''' Refreshes the date formats, handles a new install, then, if tGeneralSettings exists, loads
    ''' every settings table into its object, rebuilds the problem-type map and mirrors the values
    ''' to the registry. The result is subGetLicense's answer. Every early exit returns False, the
    ''' default Boolean.
    ''' </summary>
    Function ReadSettingsFromDB(Optional blnSkipCheck As Boolean = False) As Boolean
10:
        On Error GoTo ErrorHandler
20:
        Dim rsRecs As DataTable = Nothing
30:
40:
        Dim blnAllowToProcessLicense As Boolean = True
50:
        GetDateTimeFormat()
60:
        ' On a new install, blnSkipCheck stops here at once. A non-admin session also stops when
        ' IsManagerAddinRunningInOutlook is True. Otherwise the database settings dialog opens,
        ' and anything other than OK ends the read.
        If IsNewInstall() Then
70:
            If blnSkipCheck Then Exit Function
80:
            ' In admin mode the globals are set to create a new database rather than configure
            ' from settings, before the dialog opens.
            If IsAdminMode Then
                blnCreateNewDB = True
                blnDBConfigureFromSettings = False
            End If
90:
            If Not IsAdminMode And IsManagerAddinRunningInOutlook() Then Exit Function
100:
            Dim res As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Cancel
110:
            ' Set before the dialog is created.
            iAdminSections = eAdminSections.DatabaseSettings
120:
            fManagerSettingsDB = New frmManagerSettingsDB()
130:
            res = fManagerSettingsDB.ShowDialog()
140:
            If res <> System.Windows.Forms.DialogResult.OK Then
150:
                ' The form reference is cleared on both the cancel and the OK path.
                fManagerSettingsDB = Nothing
160:
                Exit Function
            End If
180:
            fManagerSettingsDB = Nothing
190:
            ' Sent only in admin mode, and only after the dialog returned OK.
            If IsAdminMode Then Call subSendMessage("1")
200:
210:
        End If
220:
        ' When this table is missing, all table loads and the registry mirror are skipped, but the
        ' license check below still runs.
        If CheckIfTableExists("tGeneralSettings") Then
230:
            Dim strSQL_tGeneralSettings As String = "SELECT * FROM tGeneralSettings"
            ' rsRecs is reused for every table. A Nothing result leaves that object holding what
            ' it had before.
            rsRecs = fncReturnDBRecordset(strSQL_tGeneralSettings, Nothing, True, False)
240:
            If Not rsRecs Is Nothing Then
250:
                ' General settings are replaced by a new object before loading, whereas the other
                ' objects load into their existing instances.
                GeneralSettings = New cGeneralSettings()
260:
                GeneralSettings.FromRecordset(rsRecs)
270:
            End If
280:
            Dim strSQL_tConfiguredFolders As String = "SELECT * FROM tConfiguredFolders"
            rsRecs = fncReturnDBRecordset(strSQL_tConfiguredFolders, Nothing, True, False)
290:
            If Not rsRecs Is Nothing Then
300:
                objConfiguredListsMail.FromRecordset(rsRecs)
310:
            End If
320:
            Dim strSQL_tNotificationTemplates As String = "SELECT * FROM tNotificationTemplates"
            rsRecs = fncReturnDBRecordset(strSQL_tNotificationTemplates, Nothing, True, False)
330:
            If Not rsRecs Is Nothing Then
340:
                MessageTemplates.FromRecordset(rsRecs)
350:
            End If
360:
            Dim strSQL_tCustomFields As String = "SELECT * FROM tCustomFields"
            rsRecs = fncReturnDBRecordset(strSQL_tCustomFields, Nothing, True, False)
370:
            If Not rsRecs Is Nothing Then
380:
                objCustomFields.FromRecordset(rsRecs)
390:
            End If
400:
            Dim strSQL_tCustomLists As String = "SELECT * FROM tCustomLists"
            rsRecs = fncReturnDBRecordset(strSQL_tCustomLists, Nothing, True, False)
410:
            If Not rsRecs Is Nothing Then
420:
                objCustomLists.FromRecordset(rsRecs)
430:
            End If
440:
            Dim strSQL_tCounterSettings As String = "SELECT * FROM tCounterSettings"
            rsRecs = fncReturnDBRecordset(strSQL_tCounterSettings, Nothing, True, False)
450:
            If Not rsRecs Is Nothing Then
460:
                CounterSettings.FromRecordset(rsRecs)
470:
            End If
480:
            Dim strSQL_tProblemCategories As String = "SELECT * FROM tProblemCategories"
            rsRecs = fncReturnDBRecordset(strSQL_tProblemCategories, Nothing, True, False)
490:
            If Not rsRecs Is Nothing Then
500:
                dicProblemCategories.FromRecordset(rsRecs)
510:
            End If
520:
            Dim strSQL_tProblemTypes As String = "SELECT * FROM tProblemTypes"
            rsRecs = fncReturnDBRecordset(strSQL_tProblemTypes, Nothing, True, False)
530:
            If Not rsRecs Is Nothing Then
540:
                dicProblemTypes.FromRecordset(rsRecs)
550:
            End If
560:
570:
            ' An empty value is filled with the encrypted current time and saved, but only in
            ' admin mode. Otherwise it stays empty, and GetInstallDateFromString then returns a
            ' date 31 days in the past.
            Dim strValue As String = Trim(GeneralSettings.GetValue("tpoDBCD", VariantType.String))
580:
            If strValue = "" Then
590:
                If IsAdminMode Then
600:
                    GeneralSettings.SetValue("tpoDBCD", fncEncrypt(ToTeamTimeSheetDateFormat(Now())))
610:
                    SaveSettingsToDB(eAdminSections.GeneralSettings)
620:
                End If
630:
            End If
640:
            InstallDate = GetInstallDateFromString(GeneralSettings.GetValue("tpoDBCD", VariantType.String))
650:
            ' When decryption gives "", subMarkItem(False) supplies the value instead.
            strLicenseXML = fncDecrypt(GeneralSettings.GetValue("titLinfo", VariantType.String))
660:
            If strLicenseXML = "" Then
670:
                strLicenseXML = subMarkItem(False)
680:
            End If
690:
            ' Runs after both problem lists are reloaded, so the map matches the database.
            LoadProblemTypeCollection()
700:
            ' Mirrors the freshly loaded values into the registry.
            Call SaveDBSettingsToRegistry()
710:
        End If
720:
        ' Runs whether or not the tables were loaded.
        blnAllowToProcessLicense = subGetLicense(blnSkipCheck)
730:
        Return blnAllowToProcessLicense
750:
        Exit Function
ErrorHandler:
760:
        Call subGlobalErrorHandler(Err, Erl, "Global.ReadSettingsData", "")
    End Function
    ''' <summary>
    ''' Decrypts the stored text and parses it as a date. Empty input gives the current moment minus
    ''' 31 days, at the same time of day.
    ''' </summary>
    Private Function GetInstallDateFromString(strDate As String) As Date
10:
        On Error GoTo ErrorHandler
20:
        If strDate <> "" Then
30:
            Dim strDate2 As String = fncDecrypt(strDate)
40:
            GetInstallDateFromString = GetDateFromString(strDate2)
50:
        Else
60:
            GetInstallDateFromString = DateAdd("d", -31, Now())
70:
        End If
80:
        Exit Function
ErrorHandler:
100:
        Call subGlobalErrorHandler(Err, Erl, "Global.GetInstallDateFromString", "")
    End Function

    ''' <summary>
    ''' Rebuilds problemCategoryTypes from dicProblemCategories and dicProblemTypes, then refreshes
    ''' objProblemTypesAllList. Both lists must be loaded first.
    ''' </summary>
    Sub LoadProblemTypeCollection()
10:
        Dim i As Integer
20:
40:
50:
        On Error GoTo ErrorHandler
60:
        ' Clearing the map drops categories that no longer exist before it is rebuilt.
        If problemCategoryTypes Is Nothing Then problemCategoryTypes = New Dictionary(Of String, cPlainList)
70:
        problemCategoryTypes.Clear()
80:
        Dim strKey As String
        Dim objPair As cPair
        Dim objPlainListTemp() As cPlainList
        If dicProblemCategories.dicList.Count > 0 Then
90:
            ReDim objPlainListTemp(dicProblemCategories.dicList.Count - 1)
100:
            For Each objPair In dicProblemCategories.dicList.Values
110:
                ' Each category is trimmed and decoded, and that name becomes the map key.
                strKey = DecodeValue(Trim(objPair.Value))
120:
                objPlainListTemp(i) = New cPlainList()
130:
                objPlainListTemp(i).ListName = strKey
140:
                ' The list is filled from the colon-joined type names returned for this category.
                objPlainListTemp(i).FromString(GetProblemTypesStringForACategory(strKey))
150:
                ' The map keeps the first list for a name, so a later duplicate is skipped rather
                ' than raising an error.
                If Not problemCategoryTypes.ContainsKey(strKey) Then
160:
                    problemCategoryTypes.Add(strKey, objPlainListTemp(i))
170:
                End If
180:
            Next
190:
        Else
200:
            ReDim objPlainListTemp(0)
210:
        End If
220:
        ' Runs even when there are no categories, so the all-types list always reflects
        ' dicProblemTypes.
        objProblemTypesAllList = dicProblemTypes.ToAllProblemTypes()
230:
        Exit Sub
ErrorHandler:
240:
        Call subGlobalErrorHandler(Err, Erl, "Global.LoadProblemTypeCollection", "")
    End Sub
    ''' <summary>
    ''' Joins with ":" the ProblemType of every entry whose ProblemCategory matches strCategory
    ''' without regard to case, in dictionary enumeration order. For example, entries (Hardware,
    ''' Printer), (hardware, Screen) and (Software, Mail) with "HARDWARE" give "Printer:Screen". A
    ''' category with no types gives "".
    ''' </summary>
    Function GetProblemTypesStringForACategory(strCategory As String) As String
10:
        Dim rtnString As String = ""
20:
30:
        On Error GoTo ERH
40:
        ' Returns "" for a missing dictionary instead of raising an error.
        If dicProblemTypes Is Nothing Then Return ""
50:
        Dim objProblem As cProblemType
        If dicProblemTypes.dicList.Count > 0 Then
60:
            For Each objProblem In dicProblemTypes.dicList.Values
70:
                On Error GoTo ERH
80:
                If objProblem IsNot Nothing Then
90:
                    If LCase(objProblem.ProblemCategory) = LCase(strCategory) Then
100:
                        If rtnString <> "" Then
110:
                            rtnString = rtnString & ":" & objProblem.ProblemType
120:
                        Else
130:
                            rtnString = objProblem.ProblemType
140:
                        End If
150:
                    End If
160:
                End If
170:
            Next
180:
        End If
200:
        objProblem = Nothing
190:
        Return rtnString
ERH:
220:
        Call subGlobalErrorHandler(Err, Erl, "Global.GetProblemTypesStringForACategory", "")
    End Function

    ''' <summary>
    ''' Copies the upgrade and knowledge-base fields into GeneralSettings under matching key names
    ''' and stamps "tpoDBCD" with the encrypted current time. Only the in-memory object changes, so
    ''' a separate SaveSettingsToDB call is needed to reach tGeneralSettings.
    ''' </summary>
    Sub SaveInitialSettings(Optional blnNewDB As Boolean = False)
10:
        On Error GoTo ERH
20:
        ' For a new database the fields are first reset to their initial values, so those values
        ' are the ones copied.
        If blnNewDB Then InitializeSettingsListData()
30:
        With GeneralSettings
40:
            .SetValue("intUpgradeChoice", intUpgradeChoice)
50:
            .SetValue("strUpgradeFoderPath", strUpgradeFoderPath)
60:
            .SetValue("intUpgradeDisplayMessage", intUpgradeDisplayMessage)
70:
            .SetValue("intMultipleTicketsPreFillingCount", intMultipleTicketsPreFillingCount)
80:
            .SetValue("intAllowPreFillOnTicketFromMail", intAllowPreFillOnTicketFromMail)
90:
            .SetValue("intDontAllowUsersToGenerateKBs", intDontAllowUsersToGenerateKBs)
100:
            .SetValue("intDontAllowUserToEditKB", intDontAllowUserToEditKB)
110:
            .SetValue("intNotifyUsersOnNewKB", intNotifyUsersOnNewKB)
120:
            .SetValue("strNotifyUsersOnNewKB", strNotifyUsersOnNewKB)
130:
            .SetValue("intClickSendReceived", intClickSendReceived)
140:
            .SetValue("intAddIdToKBSubject", intAddIdToKBSubject)
150:
            .SetValue("intIDPlacement", intIDPlacement)
160:
        End With
        ' Overwritten on every call, whereas ReadSettingsFromDB sets this key only when it is
        ' empty.
        GeneralSettings.SetValue("tpoDBCD", fncEncrypt(ToTeamTimeSheetDateFormat(Now())))
170:
        Exit Sub
ERH:
180:
        Call subGlobalErrorHandler(Err, Erl, "Global.SaveAllGeneralSettingsFromDictionary", "")
    End Sub

    ''' <summary>
    ''' Writes one admin section, or all sections, from memory to its tables, then mirrors the
    ''' settings to the registry. ProblemsList and CustomFields each write two tables, and for these
    ''' sections True means at least one of their queries returned a table. A section not listed
    ''' writes nothing but still updates the registry.
    ''' </summary>
    Function SaveSettingsToDB(Optional iTableIndex As eAdminSections = eAdminSections.All) As Boolean
10:
        On Error GoTo ERH
20:
        Dim rsRecs As DataTable = Nothing
30:
        ' Starts as Nothing and is passed from each query to the matching ToRecordSet call.
        Dim objCmd As Object = Nothing
40:
        Dim IsUpdateSucceeded As Boolean = False
50:
        Select Case iTableIndex
            Case eAdminSections.CounterSettings
60:
                If CounterSettings.dicList.Count > 0 Then
70:
                    ' A non-admin session with a zero KBIDCount leaves before writing, so it
                    ' returns False and skips the registry mirror.
                    If Not IsAdminMode And CounterSettings.GetValue("KBIDCount", VariantType.Long) = 0 Then Exit Function
80:
                    Dim strSQL_tCounterSettings As String = "Select * from tCounterSettings"
                    rsRecs = fncReturnDBRecordset(strSQL_tCounterSettings, objCmd, True, False)
90:
                    If Not rsRecs Is Nothing Then
100:
                        CounterSettings.ToRecordSet(rsRecs, objCmd, True, False)
110:
                    End If
120:
                End If
130:
            Case eAdminSections.ProblemsList
140:
                Dim strSQL_tProblemTypes As String = "Select * from tProblemTypes"
                rsRecs = fncReturnDBRecordset(strSQL_tProblemTypes, objCmd, True, False)
150:
                If Not rsRecs Is Nothing Then
160:
                    dicProblemTypes.ToRecordSet(rsRecs, objCmd, False)
170:
                    IsUpdateSucceeded = True
180:
                End If
190:
                Dim strSQL_tProblemCategories As String = "Select * from tProblemCategories"
                rsRecs = fncReturnDBRecordset(strSQL_tProblemCategories, objCmd, True, False)
200:
                If Not rsRecs Is Nothing Then
210:
                    dicProblemCategories.ToRecordSet(rsRecs, objCmd)
220:
                    IsUpdateSucceeded = True
230:
                End If
240:
            Case eAdminSections.ConfiguredFolders
250:
                Dim strSQL_tConfiguredFolders As String = "SELECT * FROM tConfiguredFolders"
                rsRecs = fncReturnDBRecordset(strSQL_tConfiguredFolders, objCmd, True, False)
260:
                If Not rsRecs Is Nothing Then
270:
                    objConfiguredListsMail.ToRecordSet(rsRecs, objCmd, False)
280:
                    IsUpdateSucceeded = True
290:
                End If
300:
            Case eAdminSections.GeneralSettings
310:
                Dim strSQL_tGeneralSettings As String = "Select * from tGeneralSettings"
                rsRecs = fncReturnDBRecordset(strSQL_tGeneralSettings, objCmd, True, False)
320:
                If Not rsRecs Is Nothing Then
330:
                    GeneralSettings.ToRecordSet(rsRecs, objCmd, False)
340:
                    IsUpdateSucceeded = True
350:
                End If
360:
            Case eAdminSections.EmailTemplates
370:
                Dim strSQL_tNotificationTemplates As String = "Select * from tNotificationTemplates"
                rsRecs = fncReturnDBRecordset(strSQL_tNotificationTemplates, objCmd, True, False)
380:
                If Not rsRecs Is Nothing Then
390:
                    MessageTemplates.ToRecordSet(rsRecs, objCmd)
400:
                    IsUpdateSucceeded = True
410:
                End If
420:
            Case eAdminSections.CustomFields
430:
                Dim strSQL_tCustomFields As String = "Select * from tCustomFields"
                rsRecs = fncReturnDBRecordset(strSQL_tCustomFields, objCmd, True, False)
440:
                If Not rsRecs Is Nothing Then
450:
                    objCustomFields.ToRecordSet(rsRecs, objCmd)
460:
                    IsUpdateSucceeded = True
470:
                End If
480:
                Dim strSQL_tCustomLists As String = "Select * from tCustomLists"
                rsRecs = fncReturnDBRecordset(strSQL_tCustomLists, objCmd, True, False)
490:
                If Not rsRecs Is Nothing Then
500:
                    objCustomLists.ToRecordSet(rsRecs, objCmd)
510:
                    IsUpdateSucceeded = True
520:
                End If
530:
            Case eAdminSections.All
540:
                IsUpdateSucceeded = True
550:
                Dim strSQL_tProblemTypes As String = "Select * from tProblemTypes"
                rsRecs = fncReturnDBRecordset(strSQL_tProblemTypes, objCmd, True, False)
560:
                If Not rsRecs Is Nothing Then
570:
                    dicProblemTypes.ToRecordSet(rsRecs, objCmd, False)
580:
                End If
590:
                Dim strSQL_tProblemCategories As String = "Select * from tProblemCategories"
                rsRecs = fncReturnDBRecordset(strSQL_tProblemCategories, objCmd, True, False)
600:
                If Not rsRecs Is Nothing Then
610:
                    dicProblemCategories.ToRecordSet(rsRecs, objCmd)
620:
                End If
630:
                Dim strSQL_tConfiguredFolders As String = "SELECT * FROM tConfiguredFolders"
                rsRecs = fncReturnDBRecordset(strSQL_tConfiguredFolders, objCmd, True, False)
640:
                If Not rsRecs Is Nothing Then
650:
                    objConfiguredListsMail.ToRecordSet(rsRecs, objCmd, False)
660:
                End If
670:
                Dim strSQL_tGeneralSettings As String = "Select * from tGeneralSettings"
                rsRecs = fncReturnDBRecordset(strSQL_tGeneralSettings, objCmd, True, False)
680:
                If Not rsRecs Is Nothing Then
690:
                    GeneralSettings.ToRecordSet(rsRecs, objCmd, False)
700:
                End If
710:
                Dim strSQL_tNotificationTemplates As String = "Select * from tNotificationTemplates"
                rsRecs = fncReturnDBRecordset(strSQL_tNotificationTemplates, objCmd, True, False)
720:
                If Not rsRecs Is Nothing Then
730:
                    MessageTemplates.ToRecordSet(rsRecs, objCmd)
740:
                End If
750:
                Dim strSQL_tCustomFields As String = "Select * from tCustomFields"
                rsRecs = fncReturnDBRecordset(strSQL_tCustomFields, objCmd, True, False)
760:
                If Not rsRecs Is Nothing Then
770:
                    objCustomFields.ToRecordSet(rsRecs, objCmd)
780:
                End If
790:
                Dim strSQL_tCustomLists As String = "Select * from tCustomLists"
                rsRecs = fncReturnDBRecordset(strSQL_tCustomLists, objCmd, True, False)
800:
                If Not rsRecs Is Nothing Then
810:
                    objCustomLists.ToRecordSet(rsRecs, objCmd)
820:
                End If
830:
        End Select
        ' Runs after every handled section, so the registry follows what was just saved.
        Call SaveDBSettingsToRegistry()
840:
        Return IsUpdateSucceeded
ERH:
860:
        Call subGlobalErrorHandler(Err, Erl, "Global.SaveAll", "")
    End Function
    ''' <summary>
    ''' Writes the whole in-memory configured-folder list to tConfiguredFolders. The result of
    ''' SaveSettingsToDB is discarded.
    ''' </summary>
    Sub SaveConfiguredList(strFieldName As String, strFieldValue As String)
10:
        On Error GoTo ERH
        SaveSettingsToDB(eAdminSections.ConfiguredFolders)
60:
        Exit Sub
ERH:
70:
        Call subGlobalErrorHandler(Err, Erl, "Global.SaveConfiguredList", "")
    End Sub

    ''' <summary>
    ''' Normalizes the key with fnz and looks it up among the configured mail lists. Returns Nothing
    ''' when the key is absent.
    ''' </summary>
    Function GetCommonConfigureListFromKey(strKey As String) As cConfiguredList
10:
        On Error GoTo ERH
20:
        Dim objConfiguredList As cConfiguredList = Nothing
30:
        Dim strListKey As String = fnz(strKey, VariantType.Char)
40:
        objConfiguredList = GetConfigureObjectFromDictionary(strListKey, objConfiguredListsMail)
50:
        Return objConfiguredList
ERH:
70:
        Call subGlobalErrorHandler(Err, Erl, "Global.GetCommonConfigureListFromKey", "")
    End Function
    Private Function GetConfigureObjectFromDictionary(strKey As String, objLists As cConfiguredLists) As cConfiguredList
10:
        On Error GoTo ERH
20:
        Dim strListKey As String = ""
30:
        strListKey = fnz(strKey, VariantType.Char)
40:
        ' From here on, errors no longer reach the handler, so a failed lookup falls through to
        ' returning whatever objConfiguredList holds.
        On Error Resume Next
50:
        Dim objConfiguredList As cConfiguredList = Nothing
60:
        If objLists.DicList.ContainsKey(strListKey) Then
70:
            objConfiguredList = objLists.DicList(strListKey)
80:
        End If
90:
        Return objConfiguredList
100:
        Exit Function
ERH:
110:
        Call subGlobalErrorHandler(Err, Erl, "Global.GetConfigureObjectFromDictionary", "")
    End Function

    Function RemoveCommonlyConfiguredListFromSharePoint(strKey As String) As Boolean
10:
        On Error GoTo ERH
20:
        Dim rtnValue As Boolean = False
30:
        ' The key is matched as given, without the fnz step that the lookup methods apply.
        If objConfiguredListsMail.DicList.ContainsKey(strKey) Then
40:
            objConfiguredListsMail.DicList.Remove(strKey)
            ' The entry stays removed from memory even when saving fails. True requires both that
            ' the key existed and that the save reported success.
            If SaveSettingsToDB(eAdminSections.ConfiguredFolders) Then
60:
                rtnValue = True
            End If
70:
        End If
80:
        Return rtnValue
ERH:
100:
        Call subGlobalErrorHandler(Err, Erl, "Global.RemoveCommonlyConfiguredListFromSharePoint", "")
    End Function

End Class
