#Region " IMPORTS "
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.Web
#End Region

Public Class cTeamSettings
    ''' <summary>
    ''' An empty value makes ReadSettingsFromRegistry call subMarkItem(False); otherwise it holds
    ''' the decrypted text of the "linfo" registry value.
    ''' </summary>
    Public strLicenseXML As String  'Check this property to see if this is empty - If yes, then license is invalid
    ''' <summary>
    ''' Assigning False to an Integer stores 0 and True stores -1; ReadSettingsFromRegistry replaces
    ''' this with the registry value, defaulting to "1".
    ''' </summary>
    Public intCheckNewVersion As Integer = False 'Check for new version on startup - True or False

    ''' <summary>
    ''' These initial values only last until ReadSettingsFromRegistry runs, which falls back to its
    ''' own defaults ("-1" here) for missing registry values.
    ''' </summary>
    Public intAllowPreFillOnTicketFromMail As Integer = 1
    Public intMultipleTicketsPreFillingCount As Integer = 1
    Public intNotifyUsersOnNewKB As Integer = False
    Public strNotifyUsersOnNewKB As String = ""
    Public intClickSendReceived As Integer = 1
    Public strDateFormat As String
    Public strTimeFormat As String
    Public strDateTimeFormat As String
    Public intAddIdToKBSubject As Integer = False
    Public intIDPlacement As Integer = False
    Public FormLogoPath As String
    Public dicProblemCategories As New cSingleList
    Public dicProblemTypes As New cProblemTypes
    ''' <summary>
    ''' Keyed by the decoded, trimmed category name and rebuilt by LoadProblemTypeCollection; when
    ''' two categories decode to the same name, the first one is kept.
    ''' </summary>
    Public problemCategoryTypes As New Dictionary(Of String, cSingleList)

    Public objCustomFields As New cCustomFields
    Public objCustomLists As New cCustomLists
    Public objConfiguredListsMail As New cConfiguredLists
    ''' <summary>
    ''' Built by splitting dicProblemCategories.ToString2("|") on "|" during
    ''' ReadSettingsFromRegistry.
    ''' </summary>
    Public ProblemCategoriesList As List(Of String)
    Public ProblemTypesList As List(Of String)
    Public objProblemTypesAllList As New PeldeNor.PersonalKBHelper.cPlainList
    Public MessageTemplates As New cMessageTemplates
    Public intUseDedicatedRibbonTabExplorer As Integer
    Public intUseDedicatedRibbonTabInspector As Integer
    Public InspectorRibbonPlacement As Integer
    Public ExplorerRibbonPlacement As Integer
    ''' <summary>
    ''' Stored as -1; the registry default on read is "1", and both are nonzero.
    ''' </summary>
    Public intContextMenuOnTop As Integer = True
    Public HidePopupMessage As Integer ' True or False
    Public strDefaultProblemCategory As String
    Public strDefaultProblemType As String  'Changed to CSV format, not in XML format
    Public strDefaultSPList As String
    Public ProblemCategories As String 'ProblemCategories: Problem1:Problem2:Problem3:Problem4
    Public ProblemTypes As String 'Represents the Problem Types to be shown when a specific Problem Category is selected. So it is reset on FormLoad
    Private CustomFields As String
    Public strReplyTemplates As String  'Retrieved from the registry - Cache
    Public strMessageTemplates As String 'Retrieved from the registry - Cache
    Private ProblemType() As cSingleList
    Public ReplyTemplates As New cReplyTemplates
    Public strNotificationTemplate1 As String
    ''' <summary>
    ''' Holds -1 until ReadSettingsFromRegistry runs, which defaults a missing value to "1".
    ''' </summary>
    Public intUseReplyTemplate As Integer = -1
    Public intReplyAll As Integer = False
    Public OpenPublishedItemInWebBrowser As Integer
    Public intOpenTicketInMode As Integer = 0

    Public Enum CHOICE_UPDATE
        ProblemCategory = 1
        ProblemType = 2
    End Enum


    ''' <summary>
    ''' Errors from the write are ignored and cleared, so the in-memory value is set even when the
    ''' registry write fails.
    ''' </summary>
    Public Sub WriteRegLicense(ByVal strXML As String)
        '@TASK
        '       1. Write License information to REGISTRY
        '***********************************************************************
10:     On Error Resume Next
20:     Me.strLicenseXML = strXML
        ' Stored encrypted under "linfo"; ReadSettingsFromRegistry reads the same name and applies
        ' fncDecrypt, so the two calls must stay paired.
        WriteSettingToRegistry("", "linfo", fncEncrypt(strXML))
40:     Err.Clear()
50:     Exit Sub
60:     Call subGlobalErrorHandler(Err, Erl(), "WriteRegLicense", "")
    End Sub

    ''' <summary>
    ''' Writes only the section named by iTableIndex; other sections keep their stored values, and
    ''' an unmatched section writes nothing.
    ''' </summary>
    Public Sub SaveSettingsToRegistry(ByVal iTableIndex As eAdminSections)
        '@TASK
        '       1. Write Glocal Setting to actual back-end
        '***********************************************************************
10:     On Error GoTo GlobalErrorHandler
20:
30:     Select Case iTableIndex
            ' ReadSettingsFromRegistry loads this value with dicProblemCategories.FromString, so
            ' the ":" separator must be one it parses.
            Case eAdminSections.ProblemsList
60:             WriteSettingToRegistry("", "ProblemCategories", dicProblemCategories.ToText(":"))
70:             WriteSettingToRegistry("", "ProblemTypes", dicProblemTypes.ToText())
80:
            Case eAdminSections.ConfiguredFolders
90:             WriteSettingToRegistry("", "ConfiguredListsMail", objConfiguredListsMail.ToStringValues)
100:
            Case eAdminSections.EmailTemplates
110:            WriteSettingToRegistry("", "MessageTemplates", MessageTemplates.ToStringValues)
120:
            Case eAdminSections.ReplyTemplates
130:            WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues)
140:
            Case eAdminSections.CustomFields
150:            WriteSettingToRegistry("", "CustomFields", objCustomFields.ToText)
160:            WriteSettingToRegistry("", "CustomLists", objCustomLists.ToText)
170:
            ' Value names here must match those read in ReadSettingsFromRegistry; HidePopupMessage
            ' is stored under "intHidePopupMessage", and intClickSendReceived is only read, never
            ' written.
            Case eAdminSections.Settings
180:            WriteSettingToRegistry("", "intHidePopupMessage", HidePopupMessage)
190:            WriteSettingToRegistry("", "intUseDedicatedRibbonTabExplorer", intUseDedicatedRibbonTabExplorer)
200:            WriteSettingToRegistry("", "intUseDedicatedRibbonTabInspector", intUseDedicatedRibbonTabInspector)
210:            WriteSettingToRegistry("", "InspectorRibbonPlacement", InspectorRibbonPlacement)
220:            WriteSettingToRegistry("", "ExplorerRibbonPlacement", ExplorerRibbonPlacement)
230:            WriteSettingToRegistry("", "intContextMenuOnTop", intContextMenuOnTop)
240:            WriteSettingToRegistry("", "strDefaultProblemCategory", strDefaultProblemCategory)
250:            WriteSettingToRegistry("", "strDefaultProblemType", strDefaultProblemType)
                ' This line has no label, so Erl() reports an error here as 250.
                WriteSettingToRegistry("", "strDefaultSPList", strDefaultSPList)
260:            WriteSettingToRegistry("", "intUseReplyTemplate", intUseReplyTemplate)
270:            WriteSettingToRegistry("", "intReplyAll", intReplyAll)
                ' Unlabeled, so an error here is reported as 270.
                WriteSettingToRegistry("", "intCheckNewVersion", intCheckNewVersion)
280:            WriteSettingToRegistry("", "intAllowPreFillOnTicketFromMail", intAllowPreFillOnTicketFromMail)
290:            WriteSettingToRegistry("", "intAddIdToKBSubject", intAddIdToKBSubject)
300:            WriteSettingToRegistry("", "intIDPlacement", intIDPlacement)
310:            WriteSettingToRegistry("", "intMultipleTicketsPreFillingCount", intMultipleTicketsPreFillingCount)
320:            WriteSettingToRegistry("", "intNotifyUsersOnNewKB", intNotifyUsersOnNewKB)
330:            WriteSettingToRegistry("", "strNotifyUsersOnNewKB", strNotifyUsersOnNewKB)
340:            WriteSettingToRegistry("", "FormLogoPath", FormLogoPath)
                ' Unlabeled, so errors on this line and the next are reported as 340.
                WriteSettingToRegistry("", "OpenPublishedItemInWebBrowser", OpenPublishedItemInWebBrowser)
                WriteSettingToRegistry("", "intOpenTicketInMode", intOpenTicketInMode)
350:
        End Select
360:    Exit Sub

' Reaching the handler ends the sub, so every write after the failing one is skipped.
GlobalErrorHandler:
370:    Call subGlobalErrorHandler(Err, Erl(), "Global.SaveAll", "")
    End Sub


    ''' <summary>
    ''' Values missing from the registry take the default passed as the third argument, and the
    ''' string defaults are converted to Integer on assignment. Empty template values are replaced
    ''' by the defaults, saved and read back, so strReplyTemplates and strMessageTemplates always
    ''' mirror the registry.
    ''' </summary>
    Public Sub ReadSettingsFromRegistry()
        '@TASK
        '       1. Read GLOBAL variables from the registry
        '***********************************************************************
10:     On Error GoTo GlobalErrorHandler
        Dim strConfiguredFolders As String
        'READ USER SETTINGS VALUES 
30:     objConfiguredListsMail = New cConfiguredLists
        '1. Represents SharePoint Lists that have been set to Receive Emails
40:     strConfiguredFolders = ReadSettingFromRegistry("", "ConfiguredListsMail", "")
50:     objConfiguredListsMail.FromString(strConfiguredFolders)
60:
        '2. Represents settings DESIGNED TO FACILITATE THE USER
70:     intAllowPreFillOnTicketFromMail = ReadSettingFromRegistry("", "intAllowPreFillOnTicketFromMail", "-1") ' Only For ADMIN DEFAULT
80:     intMultipleTicketsPreFillingCount = ReadSettingFromRegistry("", "intMultipleTicketsPreFillingCount", "1") ' For Admin DEFAULT
90:     intAddIdToKBSubject = ReadSettingFromRegistry("", "intAddIdToKBSubject", "-1") ' Only For ADMIN DEFAULT
100:    intIDPlacement = ReadSettingFromRegistry("", "intIDPlacement", "0") ' Only For ADMIN DEFAULT
110:    intNotifyUsersOnNewKB = ReadSettingFromRegistry("", "intNotifyUsersOnNewKB", "0") ' Only For ADMIN DEFAULT
120:    strNotifyUsersOnNewKB = ReadSettingFromRegistry("", "strNotifyUsersOnNewKB", "") ' Only For ADMIN DEFAULT
130:    intClickSendReceived = ReadSettingFromRegistry("", "intClickSendReceived", "1") ' Only For ADMIN DEFAULT
        ' The default here is "1", while the field initializer is 0.
        intCheckNewVersion = ReadSettingFromRegistry("", "intCheckNewVersion", "1")
        OpenPublishedItemInWebBrowser = ReadSettingFromRegistry("", "OpenPublishedItemInWebBrowser", "0") ' Only For ADMIN DEFAULT
140:    intContextMenuOnTop = ReadSettingFromRegistry("", "intContextMenuOnTop", "1") ' Only For ADMIN DEFAULT
150:    InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0") ' Only For ADMIN DEFAULT - "Top" - "Bottom"
160:    ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0") ' Only For ADMIN DEFAULT - "Top" - "Bottom"
170:    intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0") ' Only For ADMIN DEFAULT
180:    intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0") ' Only For ADMIN DEFAULT
190:    HidePopupMessage = ReadSettingFromRegistry("", "intHidePopupMessage", "0") ' True or False
200:    strDefaultProblemCategory = ReadSettingFromRegistry("", "strDefaultProblemCategory", "") ' Only For ADMIN DEFAULT - "" **NOT AVAILABLE IN SETTING AT THIS TIME**
210:    strDefaultProblemType = ReadSettingFromRegistry("", "strDefaultProblemType", "") ' Only For ADMIN DEFAULT - "" **NOT AVAILABLE IN SETTING AT THIS TIME**
        ' Unlabeled, so an error here is reported as 210.
        strDefaultSPList = ReadSettingFromRegistry("", "strDefaultSPList", "") ' Only For ADMIN DEFAULT - "" **NOT AVAILABLE IN SETTING AT THIS TIME**
220:    intUseReplyTemplate = ReadSettingFromRegistry("", "intUseReplyTemplate", "1") ' Only For ADMIN DEFAULT - "" **NOT AVAILABLE IN SETTING AT THIS TIME**
230:    intReplyAll = ReadSettingFromRegistry("", "intReplyAll", "0") ' Only For ADMIN DEFAULT - "" **NOT AVAILABLE IN SETTING AT THIS TIME**
        ' Unlabeled, so an error here is reported as 230.
        intOpenTicketInMode = ReadSettingFromRegistry("", "intOpenTicketInMode", "0") ' Only For ADMIN DEFAULT - "" **NOT AVAILABLE IN SETTING AT THIS TIME**

240:    FormLogoPath = ReadSettingFromRegistry("", "FormLogoPath", "")

        '3. Represents User Settings - Store in CACHE only
250:    ProblemCategories = ReadSettingFromRegistry("", "ProblemCategories", "")
260:    ProblemTypes = ReadSettingFromRegistry("", "ProblemTypes", "")
270:    CustomFields = ReadSettingFromRegistry("", "CustomFields", "")
280:    dicProblemCategories.FromString(ProblemCategories)
290:    Dim strCategories As String = dicProblemCategories.ToString2("|")
300:    Me.ProblemCategoriesList = Split(strCategories, "|").ToList
310:    dicProblemTypes.FromString(ProblemTypes)
320:    objCustomFields.FromString(CustomFields)
330:    objCustomLists = New cCustomLists
340:    Dim strCustomLists As String = ReadSettingFromRegistry("", "CustomLists", "")
350:    If (strCustomLists <> "") Then
360:        objCustomLists.FromString(strCustomLists)
370:
        End If
380:    LoadProblemTypeCollection()

390:    Me.strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
400:    Me.ReplyTemplates = New cReplyTemplates

410:    If (Me.strReplyTemplates <> "") Then
420:        Me.ReplyTemplates.FromString(Me.strReplyTemplates)
            '------------------------------------
            'Update The Repl TemplateTemplates
            'If the new reply templates have been added via the update
430:        subLoadDefaultReplyTemplates(Me.ReplyTemplates)
440:
        Else
            '------------------------------------
            'Default Reply Templates have been loaded. we can save
            'Assign the default templates to settings
450:        subLoadDefaultReplyTemplates(Me.ReplyTemplates)
            'Save the default reply templates to the user settings in the registry
460:        WriteSettingToRegistry("", "ReplyTemplates", Me.ReplyTemplates.ToStringValues)
470:        Me.strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
480:
        End If

        '----------------------------------------------
        'Message Templates
        '----------------------------------------------
490:    Me.strMessageTemplates = ReadSettingFromRegistry("", "MessageTemplates", "")
500:    Me.MessageTemplates = New cMessageTemplates
510:    If (Me.strMessageTemplates <> "") Then
520:        Me.MessageTemplates.FromString(Me.strMessageTemplates)

            'Add the message templates
530:        subLoadDefaultTemplates(Me.MessageTemplates)
540:
        Else
            'Default notifications template has been loaded
            'Save the default templates to the user settings in the registry
550:        subLoadDefaultTemplates(Me.MessageTemplates)
560:        WriteSettingToRegistry("", "MessageTemplates", Me.MessageTemplates.ToStringValues())
570:        Me.strMessageTemplates = ReadSettingFromRegistry("", "MessageTemplates", "")
580:
        End If

        'Identity Check
        'NOTE: MUST ALWAYS BE DONE LAST AS THIS VALUE USED BY OTHER CODES
590:    strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
600:    If strLicenseXML <> "" Then
610:        strLicenseXML = fncDecrypt(strLicenseXML)
620:
        Else
630:        Call subMarkItem(False)
640:
        End If

650:    Exit Sub

' An error anywhere above skips everything after it, including the license read, so strLicenseXML
' keeps whatever value it held before.
GlobalErrorHandler:
660:    Call subGlobalErrorHandler(Err, Erl(), "cTeamSettings.ReadSettingsFromLocalCache", "")
    End Sub

    ''' <summary>
    ''' Write errors are ignored, and strReplyTemplates is not refreshed by this save.
    ''' </summary>
    Public Sub SaveReplyTemplatesToLocalCache()
10:     On Error Resume Next

20:     WriteSettingToRegistry("", "ReplyTemplates", Me.ReplyTemplates.ToStringValues)
30:     Err.Clear()
    End Sub


    ''' <summary>
    ''' Example: if the culture returns empty patterns for both, strDateTimeFormat becomes "M/d/yyyy
    ''' h:mm:ss tt".
    ''' </summary>
    Public Sub GetDateTimeFormat()
        '@TASK
        '       1. Read Date Time Format Mask from the CultureInfo object
        '***********************************************************************
10:     On Error GoTo GlobalErrorHandler

20:     strDateFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
30:     If strDateFormat = "" Then
            ' Used only when the current culture gives an empty short date pattern.
            strDateFormat = "M/d/yyyy"
        End If
40:     strTimeFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
50:     If strTimeFormat = "" Then
            ' Used only when the current culture gives an empty short time pattern.
            strTimeFormat = "h:mm:ss tt"
        End If
60:     strDateTimeFormat = strDateFormat & " " & strTimeFormat

70:     Exit Sub
GlobalErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl(), "Global.GetDateTimeFormat", "")
    End Sub


    ''' <summary>
    ''' Sets both values to True (-1) in memory only; nothing is written to the registry, and a
    ''' later ReadSettingsFromRegistry overwrites them.
    ''' </summary>
    Public Sub InitializeSettingsListData()
        '@TASK
        '       1. Initialize settings List Data
        '***********************************************************************
10:     On Error GoTo GlobalErrorHandler

20:     intAllowPreFillOnTicketFromMail = True
30:     intAddIdToKBSubject = True

70:     Exit Sub

GlobalErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl(), "TeamSettings.Initialize", "")
    End Sub


    ''' <summary>
    ''' Both dicProblemCategories and dicProblemTypes must already be loaded, because this sub
    ''' rebuilds problemCategoryTypes from them. objProblemTypesAllList is refreshed even when there
    ''' are no categories.
    ''' </summary>
    Public Sub LoadProblemTypeCollection()
10:     Dim i As Integer
20:     Dim strCategory As String
30:     Dim colCategory() As cSingleList
40:     '@TASK
        '       1. Return Problem Types for a selected Problem Category At Runtime
        '***********************************************************************
50:     On Error GoTo GlobalErrorHandler

60:     If (problemCategoryTypes Is Nothing) Then
            ' problemCategoryTypes is a public field, so it is recreated here if outside code set
            ' it to Nothing.
            problemCategoryTypes = New Dictionary(Of String, cSingleList)
        End If

70:     problemCategoryTypes.Clear()

80:     If (dicProblemCategories.dicList.Count > 0) Then
90:         ReDim colCategory(dicProblemCategories.dicList.Count - 1)
100:        For Each strItem As String In dicProblemCategories.dicList.Keys
110:            strCategory = DecodeValue(Trim$(strItem))
120:            colCategory(i) = New cSingleList
130:            colCategory(i).ListName = strCategory
140:            colCategory(i).FromString(GetProblemTypesStringForACategory(strCategory))

150:            If (Not problemCategoryTypes.ContainsKey(strCategory)) Then
160:                problemCategoryTypes.Add(strCategory, colCategory(i))
170:
                End If
180:
            Next
190:
        Else
200:        ReDim colCategory(0)
210:
        End If
220:    objProblemTypesAllList = dicProblemTypes.ToAllProblemTypes()

230:    Exit Sub

GlobalErrorHandler:
240:    Call subGlobalErrorHandler(Err, Erl(), "Global.LoadProblemTypeCollection", "")
    End Sub

    ''' <summary>
    ''' Category names are matched without regard to case, and types are joined in dictionary order;
    ''' for example, "DNS" and "VPN" under one category give "DNS:VPN". Returns "" when there is no
    ''' match, and Nothing after an error.
    ''' </summary>
    Public Function GetProblemTypesStringForACategory(ByVal strCategory As String) As String
        '@TASK
        '   1. Return the Problem Types of a specific category, separated by ":"
        '************************************************************************
10:     Dim mMem As String = ""
20:     Dim mItem As cProblemType
30:     On Error GoTo GlOBAL_ERROR_HANDLER

        'Search for matching category, and extract respective subtypes
40:     If (dicProblemTypes Is Nothing) Then
            Return ""
        End If

50:     If (dicProblemTypes.dicList.Count > 0) Then
60:         For Each mItem In dicProblemTypes.dicList.Values
70:             On Error GoTo GlOBAL_ERROR_HANDLER
80:             If (Not (mItem Is Nothing)) Then
90:                 If (LCase(mItem.ProblemCategory) = LCase(strCategory)) Then
100:                    If (Not mMem = "") Then
110:                        mMem &= ":" & mItem.ProblemType
120:
                        Else
130:                        mMem = mItem.ProblemType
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

190:    GetProblemTypesStringForACategory = mMem
200:    mItem = Nothing
        ' Keeps the error handler from running on the normal path.
        Exit Function
GlOBAL_ERROR_HANDLER:
220:    Call subGlobalErrorHandler(Err, Erl(), "Global.GetProblemTypesStringForACategory", "")
    End Function

    ''' <summary>
    ''' Returns Nothing when no configured list has the key, or when an error occurs.
    ''' </summary>
    Public Function GetCommonConfigureListFromKey(ByVal strKey As String) As cConfiguredList
        '@TASK
        '       1. This function returns cConfigureList object that is associated with a list
        '***********************************************************************

10:     On Error GoTo GlobalErrorHandler
20:     Dim mReturn As cConfiguredList = Nothing
        Dim mStrKey As String

        'Extract Key
30:     mStrKey = fnz(strKey, VariantType.Char)
40:     mReturn = GetConfigureObjectFromDictionary(mStrKey, Me.objConfiguredListsMail)

50:     Return mReturn

GlobalErrorHandler:
70:     Call subGlobalErrorHandler(Err, Erl(), "Global.GetCommonConfigureListFromKey", "")
    End Function

    ''' <summary>
    ''' The On Error Resume Next below replaces the handler, so lookup errors are not reported and
    ''' the function returns Nothing.
    ''' </summary>
    Private Function GetConfigureObjectFromDictionary(ByVal strKey As String, ByVal objLists As cConfiguredLists) As cConfiguredList
10:     On Error GoTo GlobalErrorHandler
        Dim mReturn As cConfiguredList
20:     Dim mStrKey As String = ""

30:     mStrKey = fnz(strKey, VariantType.Char)

40:     On Error Resume Next

        'Check if the list is in the dictionary
        '*********************************************************
50:     mReturn = Nothing
60:     If (objLists.DicList.ContainsKey(mStrKey)) Then
70:         mReturn = objLists.DicList(mStrKey)
80:
        End If

90:     Return mReturn
100:    Exit Function
GlobalErrorHandler:
110:    Call subGlobalErrorHandler(Err, Erl(), "Global.GetConfigureObjectFromDictionary", "")
    End Function

    ''' <summary>
    ''' Defaults are loaded here so a new instance has templates before ReadSettingsFromRegistry
    ''' runs. ReDim (2) gives three slots, indexes 0 to 2.
    ''' </summary>
    Public Sub New()
10:     On Error GoTo GlobalErrorHandler
20:     ReDim REPLY_MESSAGETEMPLATE_DISPLAY(2)
30:     REPLY_MESSAGETEMPLATE_DISPLAY(0) = LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT
40:     REPLY_MESSAGETEMPLATE_DISPLAY(1) = LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE
        ' Unlabeled, so an error here is reported as 40.
        REPLY_MESSAGETEMPLATE_DISPLAY(2) = LANG_TEMPLATE_REPLY_EMAIL_KB_URL
70:     Me.ReplyTemplates = New cReplyTemplates
80:     subLoadDefaultReplyTemplates(Me.ReplyTemplates)
90:     ReDim PRO_MESSAGETEMPLATE_DISPLAY(0)
180:    PRO_MESSAGETEMPLATE_DISPLAY(0) = LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION
300:    Me.MessageTemplates = New cMessageTemplates
310:    subLoadDefaultTemplates(Me.MessageTemplates)
320:    Exit Sub
GlobalErrorHandler:
330:    Call subGlobalErrorHandler(Err, Erl(), "Global.New", "")
    End Sub

    ''' <summary>
    ''' strKey is used exactly as given, without the fnz step that the lookup functions apply. Only
    ''' the ConfiguredFolders section is saved, and the function returns False when the key is
    ''' absent.
    ''' </summary>
    Public Function RemoveCommonlyConfiguredListFromSharePoint(ByVal strKey As String) As Boolean
        ' 1. Remove a list from the Configured list of forms
        '*********************************************************
10:     On Error GoTo GlobalErrorHandler

20:     Dim bRemoved As Boolean = False
30:     If (objConfiguredListsMail.DicList.ContainsKey(strKey)) Then
40:         objConfiguredListsMail.DicList.Remove(strKey)
50:         Me.SaveSettingsToRegistry(eAdminSections.ConfiguredFolders)
            ' Set even if the registry write failed, since SaveSettingsToRegistry handles its own
            ' errors.
            bRemoved = True
60:
        End If
70:     Return bRemoved
' After an error the function returns False, the default Boolean value.
GlobalErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl(), "Global.RemoveCommonlyConfiguredListFromSharePoint", "")
    End Function
End Class
