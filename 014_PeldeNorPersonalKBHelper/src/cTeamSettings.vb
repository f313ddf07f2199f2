' Holds team-wide settings for the knowledge-base helper in public fields and persists them to the
' registry through WriteSettingToRegistry and ReadSettingFromRegistry. The constructor first
' installs default reply and message templates. ReadSettingsFromRegistry then overwrites the
' fields and rebuilds the list objects, finishing with LoadProblemTypeCollection, which groups
' problem types under their categories. SaveSettingsToRegistry writes back one admin section per
' call. A small companion class shows a progress bar from a separate thread.
Imports AMTWebEditNET
Imports System.Drawing.Imaging

Public Class cTeamSettings

    ''' <summary>
    ''' Kept decrypted in memory; the registry copy under "linfo" is encrypted with fncEncrypt and
    ''' decrypted on load.
    ''' </summary>
    Public strLicenseXML As String

    ''' <summary>
    ''' Last knowledge-base id, stored under "KBIDCount" and saved only by the CounterSettings
    ''' section.
    ''' </summary>
    Public intKBCount As Integer

    Public intCheckNewVersion As Integer = 0

    Public intAllowPreFillOnTicketFromMail As Integer = 1

    Public intMultipleTicketsPreFillingCount As Integer = 1

    Public intNotifyUsersOnNewKB As Integer = 0

    Public strNotifyUsersOnNewKB As String = ""

    Public intClickSendReceived As Integer = 1

    Public strDateFormat As String

    Public strTimeFormat As String

    Public strDateTimeFormat As String

    Public intAddIdToKBSubject As Integer = 0

    Public intIDPlacement As Integer = 0

    Public FormLogoPath As String

    ''' <summary>
    ''' Its dicList values are cPair entries whose Value, trimmed and decoded, gives the category
    ''' name used as a lookup key.
    ''' </summary>
    Public dicProblemCategories As New cSingleList

    ''' <summary>
    ''' Its dicList values are cProblemType entries, each naming its category;
    ''' GetProblemTypesStringForACategory filters them by that name.
    ''' </summary>
    Public dicProblemTypes As New cProblemTypes

    ''' <summary>
    ''' Category name to its list of problem types, rebuilt from scratch by every
    ''' LoadProblemTypeCollection call.
    ''' </summary>
    Public problemCategoryTypes As New Dictionary(Of String, cPlainList)

    Public objCustomFields As New cCustomFields

    Public objCustomLists As New cCustomLists

    Public objConfiguredListsMail As New cConfiguredLists

    ''' <summary>
    ''' Filled by splitting the categories text on "|". An empty category set gives a one-element
    ''' list holding an empty string, because Split returns that for empty input.
    ''' </summary>
    Public ProblemCategoriesList As List(Of String)

    Public ProblemTypesList As List(Of String)

    Public objProblemTypesAllList As New cPlainList

    Public MessageTemplates As New cMessageTemplates

    Public intUseDedicatedRibbonTabExplorer As Integer

    Public intUseDedicatedRibbonTabInspector As Integer

    Public InspectorRibbonPlacement As Integer

    Public ExplorerRibbonPlacement As Integer

    Public intContextMenuOnTop As Integer = -1

    Public HidePopupMessage As Integer

    Public strDefaultProblemCategory As String

    Public strDefaultProblemType As String

    ''' <summary>
    ''' Raw registry text for the three lists, kept so the parse step can run after all reads are
    ''' done.
    ''' </summary>
    Public ProblemCategories As String

    Public ProblemTypes As String

    Private CustomFields As String

    Public strReplyTemplates As String

    Public strMessageTemplates As String

    ''' <summary>
    ''' Sized in LoadProblemTypeCollection to the category count, or to a single slot when there are
    ''' no categories.
    ''' </summary>
    Private ProblemType As cPlainList()

    Public ReplyTemplates As New cReplyTemplates

    Public strNotificationTemplate1 As String

    Public intUseReplyTemplate As Integer = -1

    Public intReplyAll As Integer = 0

    ''' <summary>
    ''' Sets the in-memory license before writing. Under On Error Resume Next, a failing encryption
    ''' or write is skipped and cleared, so the field keeps the new value even if storage fails.
    ''' </summary>
    Public Sub WriteRegLicense(ByVal strXML As String)

        On Error Resume Next

        strLicenseXML = strXML
        WriteSettingToRegistry("", "linfo", fncEncrypt(strXML))

        Err.Clear()

        Exit Sub

errHandler:
        subGlobalErrorHandler(Err, Erl(), "WriteRegLicense", "")
    End Sub

    ''' <summary>
    ''' Distinguishes an update of a problem category (1) from an update of a problem type (2).
    ''' </summary>
    Public Enum CHOICE_UPDATE
        ProblemCategory = 1
        ProblemType = 2
    End Enum

    ''' <summary>
    ''' Writes only the keys that belong to the given admin section, so one call never touches
    ''' another section's values. A section not listed here writes nothing. The key names match the
    ''' ones ReadSettingsFromRegistry reads back.
    ''' </summary>
    Sub SaveSettingsToRegistry(ByVal iTableIndex As eAdminSections)

        On Error GoTo errHandler

        Select Case iTableIndex

            Case eAdminSections.CounterSettings
                WriteSettingToRegistry("", "KBIDCount", intKBCount)

            Case eAdminSections.ProblemsList
                ' Both halves of the problem list are saved together, because
                ' LoadProblemTypeCollection needs categories and types from the same state.
                WriteSettingToRegistry("", "ProblemCategories", dicProblemCategories.ToText)
                WriteSettingToRegistry("", "ProblemTypes", dicProblemTypes.ToText)

            Case eAdminSections.ConfiguredFolders
                WriteSettingToRegistry("", "ConfiguredListsMail", objConfiguredListsMail.ToStringValues())

            Case eAdminSections.EmailTemplates
                WriteSettingToRegistry("", "MessageTemplates", MessageTemplates.ToStringValues)

            Case eAdminSections.ReplyTemplates
                WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues)

            Case eAdminSections.CustomFields
                WriteSettingToRegistry("", "CustomFields", objCustomFields.ToText)
                WriteSettingToRegistry("", "CustomLists", objCustomLists.ToText)

            Case eAdminSections.Settings
                ' The field HidePopupMessage is stored under the prefixed key
                ' "intHidePopupMessage", which is the same key the read side uses.
                WriteSettingToRegistry("", "intHidePopupMessage", HidePopupMessage)
                WriteSettingToRegistry("", "intUseDedicatedRibbonTabExplorer", intUseDedicatedRibbonTabExplorer)
                WriteSettingToRegistry("", "intUseDedicatedRibbonTabInspector", intUseDedicatedRibbonTabInspector)
                WriteSettingToRegistry("", "InspectorRibbonPlacement", InspectorRibbonPlacement)
                WriteSettingToRegistry("", "ExplorerRibbonPlacement", ExplorerRibbonPlacement)
                WriteSettingToRegistry("", "intContextMenuOnTop", intContextMenuOnTop)
                WriteSettingToRegistry("", "strDefaultProblemCategory", strDefaultProblemCategory)
                WriteSettingToRegistry("", "strDefaultProblemType", strDefaultProblemType)
                WriteSettingToRegistry("", "intUseReplyTemplate", intUseReplyTemplate)
                WriteSettingToRegistry("", "intReplyAll", intReplyAll)

                WriteSettingToRegistry("", "intCheckNewVersion", intCheckNewVersion)

                WriteSettingToRegistry("", "intAllowPreFillOnTicketFromMail", intAllowPreFillOnTicketFromMail)
                WriteSettingToRegistry("", "intAddIdToKBSubject", intAddIdToKBSubject)

                WriteSettingToRegistry("", "intIDPlacement", intIDPlacement)

                WriteSettingToRegistry("", "intMultipleTicketsPreFillingCount", intMultipleTicketsPreFillingCount)
                WriteSettingToRegistry("", "intNotifyUsersOnNewKB", intNotifyUsersOnNewKB)
                WriteSettingToRegistry("", "strNotifyUsersOnNewKB", strNotifyUsersOnNewKB)
                WriteSettingToRegistry("", "FormLogoPath", FormLogoPath)

        End Select

        Exit Sub

errHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.SaveAll", "")

    End Sub


    ''' <summary>
    ''' Converts the stored text through fnz with vbInteger, and falls back to "0" when the key is
    ''' absent. On a fresh registry the result is 0.
    ''' </summary>
    Public Function LoadLatestKBId() As Integer

        intKBCount = fnz(ReadSettingFromRegistry("", "KBIDCount", "0"), vbInteger)

        Return intKBCount
    End Function
    ''' <summary>
    ''' Reads every section in a fixed order. Categories and types must be parsed before
    ''' LoadProblemTypeCollection runs, because it reads both dictionaries. Missing keys take the
    ''' defaults given here, which can differ from the field initializers: for example,
    ''' intAllowPreFillOnTicketFromMail starts at 1 but becomes -1 when its key is absent.
    ''' </summary>
    Sub ReadSettingsFromRegistry()

        On Error GoTo errHandler

        ' Assigned straight from the registry text by implicit conversion, unlike LoadLatestKBId,
        ' which goes through fnz.
        intKBCount = ReadSettingFromRegistry("", "KBIDCount", "0")

        ' A new instance is created so that lists from an earlier load are not merged with the
        ' stored ones.
        objConfiguredListsMail = New cConfiguredLists
        Dim strConfiguredListsMail = ReadSettingFromRegistry("", "ConfiguredListsMail", "")
        objConfiguredListsMail.FromString(strConfiguredListsMail)

        intAllowPreFillOnTicketFromMail = ReadSettingFromRegistry("", "intAllowPreFillOnTicketFromMail", "-1")

        intMultipleTicketsPreFillingCount = ReadSettingFromRegistry("", "intMultipleTicketsPreFillingCount", "1")
        intAddIdToKBSubject = ReadSettingFromRegistry("", "intAddIdToKBSubject", "-1")
        intIDPlacement = ReadSettingFromRegistry("", "intIDPlacement", "0")
        intNotifyUsersOnNewKB = ReadSettingFromRegistry("", "intNotifyUsersOnNewKB", "0")
        strNotifyUsersOnNewKB = ReadSettingFromRegistry("", "strNotifyUsersOnNewKB", "")
        intClickSendReceived = ReadSettingFromRegistry("", "intClickSendReceived", "1")

        intCheckNewVersion = ReadSettingFromRegistry("", "intCheckNewVersion", "1")

        intContextMenuOnTop = ReadSettingFromRegistry("", "intContextMenuOnTop", "1")
        InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
        ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")
        intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
        intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")
        HidePopupMessage = ReadSettingFromRegistry("", "intHidePopupMessage", "0")

        strDefaultProblemCategory = ReadSettingFromRegistry("", "strDefaultProblemCategory", "")
        strDefaultProblemType = ReadSettingFromRegistry("", "strDefaultProblemType", "")
        intUseReplyTemplate = ReadSettingFromRegistry("", "intUseReplyTemplate", "1")
        intReplyAll = ReadSettingFromRegistry("", "intReplyAll", "0")

        FormLogoPath = ReadSettingFromRegistry("", "FormLogoPath", "")
        ProblemCategories = ReadSettingFromRegistry("", "ProblemCategories", "")
        ProblemTypes = ReadSettingFromRegistry("", "ProblemTypes", "")
        CustomFields = ReadSettingFromRegistry("", "CustomFields", "")

        dicProblemCategories.FromString(ProblemCategories)


        ' For example, categories "Hardware" and "Network" join to "Hardware|Network", which
        ' splits into a two-item list.
        Dim strCategoriesText = dicProblemCategories.ToString2("|")
        ProblemCategoriesList = Split(strCategoriesText, "|").ToList

        dicProblemTypes.FromString(ProblemTypes)

        objCustomFields.FromString(CustomFields)

        ' Stays an empty new instance when no custom lists are stored, because parsing runs only
        ' for non-empty text.
        objCustomLists = New cCustomLists
        Dim CustomLists As String = ReadSettingFromRegistry("", "CustomLists", "")
        If CustomLists <> "" Then
            objCustomLists.FromString(CustomLists)
        End If

        ' Must follow the parsing of dicProblemCategories and dicProblemTypes above.
        LoadProblemTypeCollection()

        strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
        ReplyTemplates = New cReplyTemplates
        ' The defaults are loaded in both branches. When nothing is stored, the defaults are
        ' written to the registry and read back, so strReplyTemplates matches the stored text on
        ' the next save or compare.
        If strReplyTemplates <> "" Then
            ReplyTemplates.FromString(strReplyTemplates)
            subLoadDefaultReplyTemplates(ReplyTemplates)
        Else
            subLoadDefaultReplyTemplates(ReplyTemplates)
            WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues)
            strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
        End If

        strMessageTemplates = ReadSettingFromRegistry("", "MessageTemplates", "")
        MessageTemplates = New cMessageTemplates
        ' Mirrors the reply-template handling: parse the stored text, apply the defaults, or seed
        ' the registry when the key is empty.
        If strMessageTemplates <> "" Then
            MessageTemplates.FromString(strMessageTemplates)
            subLoadDefaultTemplates(MessageTemplates)
        Else
            subLoadDefaultTemplates(MessageTemplates)
            WriteSettingToRegistry("", "MessageTemplates", MessageTemplates.ToStringValues)
            strMessageTemplates = ReadSettingFromRegistry("", "MessageTemplates", "")
        End If

        strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
        ' An absent license key is not decrypted; instead subMarkItem(False) is called.
        If strLicenseXML <> "" Then
            strLicenseXML = fncDecrypt(strLicenseXML)
        Else
            subMarkItem(False)
        End If

        Exit Sub

errHandler:
        subGlobalErrorHandler(Err, Erl(), "cTeamSettings.ReadSettingsFromLocalCache", "")

    End Sub
    ''' <summary>
    ''' Saves only the reply templates. Any failure is ignored and cleared rather than reported.
    ''' </summary>
    Public Sub SaveReplyTemplatesToLocalCache()

        On Error Resume Next

        WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues)

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Builds the formats from the current culture's short patterns. For en-US, "M/d/yyyy" and
    ''' "h:mm tt" combine into "M/d/yyyy h:mm tt". The fixed patterns apply only when the culture
    ''' returns an empty pattern.
    ''' </summary>
    Sub GetDateTimeFormat()
        On Error GoTo errHandler

        strDateFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern

        If strDateFormat = "" Then strDateFormat = "M/d/yyyy"

        strTimeFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern

        If strTimeFormat = "" Then strTimeFormat = "h:mm:ss tt"

        strDateTimeFormat = strDateFormat & " " & strTimeFormat

        Exit Sub

errHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.GetDateTimeFormat", "")
    End Sub


    ''' <summary>
    ''' Sets the same -1 values that ReadSettingsFromRegistry uses when these keys are absent.
    ''' </summary>
    Sub InitializeSettingsListData()
        On Error GoTo errHandler

        intAllowPreFillOnTicketFromMail = -1
        intAddIdToKBSubject = -1

        Exit Sub

errHandler:
        subGlobalErrorHandler(Err, Erl(), "TeamSettings.Initialize", "")
    End Sub

    ''' <summary>
    ''' For each category, builds a cPlainList named after the decoded, trimmed category name. The
    ''' list is filled from the colon-joined types that GetProblemTypesStringForACategory returns
    ''' for that name.
    ''' </summary>
    Sub LoadProblemTypeCollection()

        On Error GoTo errHandler

        ' The field is public, so it is recreated here if another caller has set it to Nothing.
        If problemCategoryTypes Is Nothing Then
            problemCategoryTypes = New Dictionary(Of String, cPlainList)
        End If
        ' Cleared so that categories removed since the last load do not remain in the dictionary.
        problemCategoryTypes.Clear()

        Dim strCategory As String

        Dim i As Integer

        If dicProblemCategories.dicList.Count > 0 Then
            ReDim ProblemType(dicProblemCategories.dicList.Count - 1)
            Dim category As cPair
            For Each category In dicProblemCategories.dicList.Values
                strCategory = DecodeValue(Trim(category.Value))

                ProblemType(i) = New cPlainList
                ProblemType(i).ListName = strCategory
                ProblemType(i).FromString(GetProblemTypesStringForACategory(strCategory))

                ' When two categories decode to the same name, the dictionary keeps the list built
                ' first.
                If Not problemCategoryTypes.ContainsKey(strCategory) Then
                    problemCategoryTypes.Add(strCategory, ProblemType(i))
                End If
            Next
        Else
            ' With no categories, the array holds a single slot that is Nothing.
            ReDim ProblemType(0)
        End If

        ' The combined list of all types is rebuilt from dicProblemTypes whether or not any
        ' categories exist.
        objProblemTypesAllList = dicProblemTypes.ToAllProblemTypes

        Exit Sub

errHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.LoadProblemTypeCollection", "")
    End Sub

    ''' <summary>
    ''' Matches categories case-insensitively through LCase and joins the matching type names with
    ''' ":". For example, types "Printer" and "Screen" under "hardware" give "Printer:Screen" for
    ''' "Hardware". It returns "" when the dictionary is Nothing, empty, or has no match.
    ''' </summary>
    Function GetProblemTypesStringForACategory(ByVal strCategory As String) As String
        On Error GoTo errHandler

        Dim opt As String = ""

        If dicProblemTypes Is Nothing Then Return ""

        Dim c As cProblemType

        If dicProblemTypes.dicList.Count > 0 Then

            For Each c In dicProblemTypes.dicList.Values
                On Error GoTo errHandler
                ' Entries that are Nothing are skipped instead of raising an error on the property
                ' access.
                If Not c Is Nothing Then
                    If LCase(c.ProblemCategory) = LCase(strCategory) Then
                        If opt <> "" Then
                            opt = opt & ":" & c.ProblemType
                        Else
                            opt = c.ProblemType
                        End If
                    End If
                End If
            Next

        End If

        c = Nothing

        Return opt

        Exit Function

errHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.GetProblemTypesStringForACategory", "")
    End Function

    ''' <summary>
    ''' Normalises the key with fnz(vbChar), then searches only the mail configured lists. It
    ''' returns Nothing when the key is not found.
    ''' </summary>
    Public Function GetCommonConfigureListFromKey(ByVal strKey As String) As cConfiguredList
        On Error GoTo errHandler

        Dim oList As cConfiguredList = Nothing

        Dim strListKEY As String = fnz(strKey, vbChar)
        oList = GetConfigureObjectFromDictionary(strListKEY, objConfiguredListsMail)

        Return oList

        Exit Function
errHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.GetCommonConfigureListFromKey", "")
    End Function


    Private Function GetConfigureObjectFromDictionary(ByVal strKey As String, ByVal objLists As cConfiguredLists) As cConfiguredList
        On Error GoTo errHandler
        Dim strListKEY As String = ""

        strListKEY = fnz(strKey, vbChar)


        ' From here on, errors are skipped rather than sent to errHandler, so a failed lookup
        ' yields Nothing.
        On Error Resume Next
        Dim ListeView As cConfiguredList = Nothing
        ' Checking ContainsKey before reading Item avoids the exception that Dictionary raises for
        ' a missing key.
        If objLists.DicList.ContainsKey(strListKEY) Then
            ListeView = objLists.DicList.Item(strListKEY)
        End If
        Return ListeView
        Exit Function
errHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.GetConfigureObjectFromDictionary", "")
    End Function


    ''' <summary>
    ''' Gives a new object usable default templates before any registry read.
    ''' ReadSettingsFromRegistry later replaces both template collections with new instances.
    ''' </summary>
    Public Sub New()

        On Error GoTo errHandler

        ReplyTemplates = New cReplyTemplates

        ' Index order matters: 0 is the attachment reply, 1 the inline reply. The display names
        ' are set before the defaults load, which look their stored names up by them.
        ReDim REPLY_MESSAGETEMPLATE_DISPLAY(1)

        REPLY_MESSAGETEMPLATE_DISPLAY(0) = LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT
        REPLY_MESSAGETEMPLATE_DISPLAY(1) = LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE
        subLoadDefaultReplyTemplates(ReplyTemplates)


        'Message templates
        ReDim PRO_MESSAGETEMPLATE_DISPLAY(0)
        ' Follows the same order as the reply templates: the single notification template's
        ' display name is set before the default message templates load.
        PRO_MESSAGETEMPLATE_DISPLAY(0) = LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION


        MessageTemplates = New cMessageTemplates()
        subLoadDefaultTemplates(MessageTemplates)
        Exit Sub

errHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.New", "")
    End Sub


    ''' <summary>
    ''' Removes by the exact key given, without the fnz normalisation that the lookup uses. Only the
    ''' ConfiguredFolders section is saved, and nothing is written when the key is absent.
    ''' </summary>
    Sub RemoveCommonlyConfiguredListFromSharePoint(ByVal strKey As String)

        On Error GoTo errHandler

        If objConfiguredListsMail.DicList.ContainsKey(strKey) Then
            objConfiguredListsMail.DicList.Remove(strKey)
            SaveSettingsToRegistry(eAdminSections.ConfiguredFolders)
        End If

        Exit Sub

errHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.RemoveCommonlyConfiguredListFromSharePoint", "")
    End Sub


End Class

''' <summary>
''' Starts a new thread whose only work is to make the progress bar visible; the thread ends after
''' that single assignment.
''' </summary>
Public Class cThreadPB
    Private m_Thread As System.Threading.Thread
    ''' <summary>
    ''' Must be assigned before Start; otherwise the new thread fails when it reaches pb.Visible.
    ''' </summary>
    Public pb As ProgBarPlus
    Public Sub Start()
        m_Thread = New System.Threading.Thread(AddressOf ThreadStart)
        m_Thread.Start()
    End Sub
    Private Sub ThreadStart()
        pb.Visible = True
    End Sub
End Class
