' Holds the team and per-user publishing settings and moves them between fields of the SharePoint
' settings item, the registry and these public fields. ReadTeamSettingsFromSharePoint parses
' strTPS0 through strTPS6 into the general dictionary and six list collections, then mirrors them
' to the registry. ReadAllSettingsFromRegistry restores that state plus per-user options from the
' registry alone. Saves run the other way: flags are packed into objGeneralSettings, written to
' one SharePoint field, then the registry copy is refreshed. Integer flags use -1 and 0, the
' values Visual Basic gives True and False.
Imports PeldeNor.Core.SP
Imports System
Imports System.Globalization
Imports System.Web.Services
Partial Public Class cTeamSettings

  ''' <summary>
  ''' Per-item-type collections, filled from strTPS1 to strTPS5 in the order mail, appointment,
  ''' task, journal, contact, and chosen by item type in the lookup methods.
  ''' </summary>
  Public objConfiguredListsMail As New cConfiguredLists
  Public objConfiguredListsAppointment As New cConfiguredLists
  Public objConfiguredListsTask As New cConfiguredLists
  Public objConfiguredListsJournal As New cConfiguredLists
  Public objConfiguredListsContact As New cConfiguredLists
  ''' <summary>
  ''' Folder-specific collection from strTPS6, rebuilt with blnFolderOnlyMode set before parsing on
  ''' both read paths.
  ''' </summary>
  Public objConfiguredLists As New cConfiguredLists
  Public strConfiguredListsMail As String
  Public strConfiguredListsAppointment As String
  Public strConfiguredListsTask As String
  Public strConfiguredListsJournal As String
  Public strConfiguredListsContact As String
  Public strFolderSpecificLists As String
  ''' <summary>
  ''' Team flags kept both in strTPS0 and in the registry. Each stored key repeats the field name as
  ''' a string literal, so the read and save methods' literals must stay in step with one another.
  ''' </summary>
  Public intAllowUpdateToExistingSharePointItem As Integer = -1
  Public intRetainAttachmentsInSharePoint As Integer = -1
  Public intRemoveAttachmentsFromOutlook As Integer = 0
  Public intUploadOutlookItemAsMSG As Integer = 0
  Public intRetainImagesInSharePoint As Integer = -1
  Public intEmbedSharePointURLToOutlook As Integer = -1
  Public intDeleteSharePointItemWhenOutlookItemIsDeleted As Integer = 0
  Public intDeleteOutlookItem As Integer = 0
  ''' <summary>
  ''' Registry reads default this to 1 and InitializeSettingsListData sets 1, while the initializer
  ''' here gives 0.
  ''' </summary>
  Public intUpgradeChoice As Integer = 0
  Public strUpgradeFoderPath As String
  Public intUpgradeDisplayMessage As Integer = 0
  ''' <summary>
  ''' Registry reads default this to 1; the initializer and InitializeSettingsListData use -1.
  ''' </summary>
  Public intMarkComplete As Integer = -1
  Public intDontAllowRepublish As Integer = 0
  Public intEmbedIDToSubject As Integer = -1

  ''' <summary>
  ''' Passed to GetSettingsFromSP whenever the settings item is read.
  ''' </summary>
  Public dtSettingsListCreatedDate As Date
  ''' <summary>
  ''' Stays -1 until UpdateSettingsDataItem copies the configured item ID in before a write.
  ''' </summary>
  Public SettingsItemID As Long = -1

  ''' <summary>
  ''' Name/value dictionary serialised as the single strTPS0 field; a fresh instance replaces it on
  ''' each SharePoint read.
  ''' </summary>
  Public objGeneralSettings As New cGeneralSettings

  ''' <summary>
  ''' Per-user display options, read by ReadAllSettingsFromRegistry and written by
  ''' SaveMySettingsToRegistry, never stored in strTPS0.
  ''' </summary>
  Public OpenPublishedItemInWebBrowser As Integer
  Public intHideProgressBar As Integer
  ''' <summary>
  ''' True only when ReadAllSettingsFromRegistry finds a nonempty SharePointSettingsSiteURL.
  ''' </summary>
  Public blnSettingListConnected As Boolean = False
  ''' <summary>
  ''' Nothing until ReadAllSettingsFromRegistry creates it; SaveMonitoredFolderListToRegistry
  ''' depends on that.
  ''' </summary>
  Public objMonitoredFolderSettingsList As cMonitoredFolderDataList
  Public SharePointSettingsSiteURL As String
  ''' <summary>
  ''' Move and notify options, one value per item type, kept only in the registry through
  ''' ReadAllSettingsFromRegistry and SaveMySettingsToRegistry.
  ''' </summary>
  Public intMoveCopyProcessedItemsTo As Integer
  Public strMoveProcessedItemsToFolderMail As String
  Public strMoveProcessedItemsToFolderAppointment As String
  Public strMoveProcessedItemsToFolderTask As String
  Public strMoveProcessedItemsToFolderJournal As String
  Public strMoveProcessedItemsToFolderContact As String
  Public intDontAllowMultipleItems As Integer
  Public intNotifyTheseUsersOnNewMailPublished As Integer = 0
  Public strNotifyTheseUsersOnNewMailPublished As String
  Public intNotifyTheseUsersOnNewAppointmentPublished As Integer = 0
  Public strNotifyTheseUsersOnNewAppointmentPublished As String
  Public intNotifyTheseUsersOnNewTaskPublished As Integer = 0
  Public strNotifyTheseUsersOnNewTaskPublished As String
  Public intNotifyTheseUsersOnNewJournalPublished As Integer = 0
  Public strNotifyTheseUsersOnNewJournalPublished As String
  Public intNotifyTheseUsersOnNewContactPublished As Integer = 0
  Public strNotifyTheseUsersOnNewContactPublished As String
  Public intDisplayEmailBeforeSending As Integer = 0
  Public AppliedLanguage As String
  Public DefaultRegistryKey As String

  ''' <summary>
  ''' Copies the strTPS0 dictionary into the team flags with the same keys and order as
  ''' SaveAllGeneralSettingsFromDictionary. It also decrypts the tpsLinfo entry into the license
  ''' XML, using subMarkItem(False) when that comes back empty. The save method never sets tpsLinfo.
  ''' An error stops the copy, so later fields keep their earlier values.
  ''' </summary>
  Private Sub ReadAllGeneralSettingsFromDictionary()
10: On Error GoTo L0

20: With (objGeneralSettings)
30:   intAllowUpdateToExistingSharePointItem = .GetValue("intAllowUpdateToExistingSharePointItem", VariantType.Integer)
40:   intRetainAttachmentsInSharePoint = .GetValue("intRetainAttachmentsInSharePoint", VariantType.Integer)
50:   intRemoveAttachmentsFromOutlook = .GetValue("intRemoveAttachmentsFromOutlook", VariantType.Integer)
60:   intUploadOutlookItemAsMSG = .GetValue("intUploadOutlookItemAsMSG", VariantType.Integer)
70:   intRetainImagesInSharePoint = .GetValue("intRetainImagesInSharePoint", VariantType.Integer)
80:   intEmbedSharePointURLToOutlook = .GetValue("intEmbedSharePointURLToOutlook", VariantType.Integer)
90:   intDeleteSharePointItemWhenOutlookItemIsDeleted = .GetValue("intDeleteSharePointItemWhenOutlookItemIsDeleted", VariantType.Integer)
100:  intDeleteOutlookItem = .GetValue("intDeleteOutlookItem", VariantType.Integer)

120:  intUpgradeChoice = .GetValue("intUpgradeChoice", VariantType.Integer)
130:  strUpgradeFoderPath = .GetValue("strUpgradeFoderPath", VariantType.String)
140:  intUpgradeDisplayMessage = .GetValue("intUpgradeDisplayMessage", VariantType.Integer)
150:  intMarkComplete = .GetValue("intMarkComplete", VariantType.Integer)
160:  intDontAllowRepublish = .GetValue("intDontAllowRepublish", VariantType.Integer)
170:  intEmbedIDToSubject = .GetValue("intEmbedIDToSubject", VariantType.Integer)

180:  mLicense.strLicenseXML = fncDecrypt(objGeneralSettings.GetValue("tpsLinfo", VariantType.String))
190:  If mLicense.strLicenseXML = "" Then
200:    mLicense.strLicenseXML = mLicense.subMarkItem(False)
210:  End If
220: End With

    Exit Sub
L0:
230: subGlobalErrorHandler(Err, Erl, "TeamSettings.ReadAllGeneralSettingsFromDictionary", "")
  End Sub

  ''' <summary>
  ''' Copies the team flags back into objGeneralSettings so its text can be written to strTPS0.
  ''' Every key read by the read method is set except tpsLinfo.
  ''' </summary>
  Private Sub SaveAllGeneralSettingsFromDictionary()
10: On Error GoTo L0
20: With objGeneralSettings
30:   .SetValue("intAllowUpdateToExistingSharePointItem", intAllowUpdateToExistingSharePointItem)
40:   .SetValue("intRetainAttachmentsInSharePoint", intRetainAttachmentsInSharePoint)
50:   .SetValue("intRemoveAttachmentsFromOutlook", intRemoveAttachmentsFromOutlook)
60:   .SetValue("intUploadOutlookItemAsMSG", intUploadOutlookItemAsMSG)
70:   .SetValue("intRetainImagesInSharePoint", intRetainImagesInSharePoint)
80:   .SetValue("intEmbedSharePointURLToOutlook", intEmbedSharePointURLToOutlook)
90:   .SetValue("intDeleteSharePointItemWhenOutlookItemIsDeleted", intDeleteSharePointItemWhenOutlookItemIsDeleted)
100:  .SetValue("intDeleteOutlookItem", intDeleteOutlookItem)

120:  .SetValue("intUpgradeChoice", intUpgradeChoice)
130:  .SetValue("strUpgradeFoderPath", strUpgradeFoderPath)
140:  .SetValue("intUpgradeDisplayMessage", intUpgradeDisplayMessage)
150:  .SetValue("intMarkComplete", intMarkComplete)
160:  .SetValue("intDontAllowRepublish", intDontAllowRepublish)
170:  .SetValue("intEmbedIDToSubject", intEmbedIDToSubject)

180: End With
190: Exit Sub
L0:
200: subGlobalErrorHandler(Err, Erl, "TeamSettings.SaveAllGeneralSettingsFromDictionary", "")
  End Sub

  Public strDateFormat As String
  Public strTimeFormat As String
  Public strDateTimeFormat As String
  ''' <summary>
  ''' Builds the format strings from the current culture's short patterns, with fallbacks when a
  ''' pattern is empty. For en-US this gives "M/d/yyyy" and "h:mm tt", joined as "M/d/yyyy h:mm tt".
  ''' </summary>
  Public Sub GetDateTimeFormat()
10: On Error GoTo L0
20: strDateFormat = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
30: If strDateFormat = "" Then strDateFormat = "M/d/yyyy"

40: strTimeFormat = CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
50: If strTimeFormat = "" Then strTimeFormat = "h:mm:ss tt"
60: strDateTimeFormat = String.Concat(strDateFormat, " ", strTimeFormat)


70: Exit Sub
L0:
80: subGlobalErrorHandler(Err, Erl, "Global.GetDateTimeFormat", "")
  End Sub


  ''' <summary>
  ''' Loads the settings item and rebuilds every collection from its fields, then mirrors them to
  ''' the registry and checks the license. The connection is reused only while its ServerPath
  ''' matches the configured site URL, ignoring case. Each collection is replaced before parsing, so
  ''' an empty or null field clears old entries. An empty strTPS0 leaves the team flags as they were
  ''' and only resets the license XML. Returns False if the item is not found, leaving all
  ''' collections untouched. Otherwise returns the license result, or True when blnEnterpriseVersion
  ''' is set.
  ''' </summary>
  Public Function ReadTeamSettingsFromSharePoint(Optional ByVal blnSkipLicensingCheck As Boolean = False) As Boolean
10: Dim objSharePointListItem As Microsoft.SharePoint.Client.ListItem = Nothing
20: Dim strSettings As String = ""
30: Dim blnCreateIfMissing As Boolean = False
40: Dim bln As Boolean = False
50: On Error GoTo L0
60: GetDateTimeFormat()

70: If objSettingsDataSharePoint Is Nothing Then
80:   objSettingsDataSharePoint = New cSharePointConnection
90: Else
100:  If LCase(objMySettings.SharePointSettingsSiteURL) <> LCase(objSettingsDataSharePoint.ServerPath) Then
110:    objSettingsDataSharePoint = New cSharePointConnection
120:  End If
130: End If
133: objSettingsDataSharePoint.ServerPath = objMySettings.SharePointSettingsSiteURL
135: objSettingsDataSharePoint.ListName = SETTINGS_LIST_NAME
137: objSettingsDataSharePoint.ListGUID = objMySettings.SettingsListGUID


140: objSharePointListItem = objSettingsDataSharePoint.GetSettingsFromSP(blnCreateIfMissing, dtSettingsListCreatedDate)

150: If objSharePointListItem IsNot Nothing Then
160:  objGeneralSettings = New cGeneralSettings
170:  strSettings = objSharePointListItem.Item("strTPS0")
180:  If strSettings <> "" Then
190:    objGeneralSettings.FromString(strSettings)
200:    ReadAllGeneralSettingsFromDictionary()
210:  Else
220:    mLicense.strLicenseXML = mLicense.subMarkItem(False)
230:  End If

240:  objConfiguredListsMail = New cConfiguredLists
250:  strSettings = objSharePointListItem.Item("strTPS1")
260:  If strSettings <> "" Then
270:    objConfiguredListsMail.FromString(strSettings)
280:  End If

290:  objConfiguredListsAppointment = New cConfiguredLists
300:  strSettings = objSharePointListItem.Item("strTPS2")
310:  If strSettings <> "" Then
320:    objConfiguredListsAppointment.FromString(strSettings)
330:  End If

340:  objConfiguredListsTask = New cConfiguredLists
350:  strSettings = objSharePointListItem.Item("strTPS3")
360:  If strSettings <> "" Then
370:    objConfiguredListsTask.FromString(strSettings)
380:  End If

390:  objConfiguredListsJournal = New cConfiguredLists
400:  strSettings = objSharePointListItem.Item("strTPS4")
410:  If strSettings <> "" Then
420:    objConfiguredListsJournal.FromString(strSettings)
430:  End If

440:  objConfiguredListsContact = New cConfiguredLists
450:  strSettings = objSharePointListItem.Item("strTPS5")
460:  If strSettings <> "" Then
470:    objConfiguredListsContact.FromString(strSettings)
480:  End If

490:  objConfiguredLists = New cConfiguredLists
500:  objConfiguredLists.blnFolderOnlyMode = True
510:  strSettings = objSharePointListItem.Item("strTPS6")
520:  If strSettings <> "" Then
530:    objConfiguredLists.FromString(strSettings)
540:  End If


550:  SaveTeamSettingsToRegistry()

560:  If blnEnterpriseVersion = False Then
570:    bln = subGetLicense(blnSkipLicensingCheck)
580:  Else
590:    bln = True
600:  End If
610:  Return bln
620: End If
630: Exit Function
' Any error returns False, including one from the registry mirror; collections already rebuilt
' keep their new contents.
L0:
640: subGlobalErrorHandler(Err, Erl, "Global.ReadTeamSettingsFromSharePoint", "")
    Exit Function
  End Function

  ''' <summary>
  ''' Restores all settings from the registry. Each list collection is replaced before parsing, so a
  ''' missing value leaves it empty; as on the SharePoint path, the folder-specific one gets
  ''' blnFolderOnlyMode first. Integers come from the stored strings by implicit conversion, so a
  ''' non-numeric value raises an error that stops the remaining reads. Some defaults differ from
  ''' the field initializers: intUpgradeChoice and intMarkComplete default to 1,
  ''' intDontAllowMultipleItems and intHideProgressBar to -1.
  ''' </summary>
  Public Sub ReadAllSettingsFromRegistry()
10: On Error GoTo L0

30: objConfiguredListsMail = New cConfiguredLists
40: Dim strMail As String = ReadSettingFromRegistry("", "ConfiguredListsMail", "")
50: If strMail <> "" Then
60:   objConfiguredListsMail.FromString(strMail)
70: End If

80: objConfiguredListsAppointment = New cConfiguredLists
90: Dim strAppointment As String = ReadSettingFromRegistry("", "ConfiguredListsAppointment", "")
100: If strAppointment <> "" Then
110:  objConfiguredListsAppointment.FromString(strAppointment)
120: End If

130: objConfiguredListsTask = New cConfiguredLists
140: Dim strTask As String = ReadSettingFromRegistry("", "ConfiguredListsTask", "")
150: If strTask <> "" Then
160:  objConfiguredListsTask.FromString(strTask)
170: End If

180: objConfiguredListsJournal = New cConfiguredLists
190: Dim strJournal As String = ReadSettingFromRegistry("", "ConfiguredListsJournal", "")
200: If strJournal <> "" Then
210:  objConfiguredListsJournal.FromString(strJournal)
220: End If

230: objConfiguredListsContact = New cConfiguredLists
240: Dim strContact As String = ReadSettingFromRegistry("", "ConfiguredListsContact", "")
250: If strContact <> "" Then
260:  objConfiguredListsContact.FromString(strContact)
270: End If

280: Dim strList As String = ReadSettingFromRegistry("", "ConfiguredLists", "")
290: objConfiguredLists = New cConfiguredLists
300: objConfiguredLists.blnFolderOnlyMode = True
310: If strList <> "" Then
320:  objConfiguredLists.FromString(strList)
330: End If

340: SharePointSettingsSiteURL = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")
350: If SharePointSettingsSiteURL = "" Then
360:  blnSettingListConnected = False
370: Else
380:  blnSettingListConnected = True
390: End If

400: objMonitoredFolderSettingsList = New cMonitoredFolderDataList
420: Dim strMonitoredFolderSettingsList As String = ReadSettingFromRegistry("", "PersonalMonitoredFoldersList", "")
430: objMonitoredFolderSettingsList.FromText(strMonitoredFolderSettingsList)

440: intAllowUpdateToExistingSharePointItem = ReadSettingFromRegistry("", "intAllowUpdateToExistingSharePointItem", "-1")
450: intRetainAttachmentsInSharePoint = ReadSettingFromRegistry("", "intRetainAttachmentsInSharePoint", "-1")
460: intRemoveAttachmentsFromOutlook = ReadSettingFromRegistry("", "intRemoveAttachmentsFromOutlook", "0")
470: intUploadOutlookItemAsMSG = ReadSettingFromRegistry("", "intUploadOutlookItemAsMSG", "0")
480: intRetainImagesInSharePoint = ReadSettingFromRegistry("", "intRetainImagesInSharePoint", "-1")
490: intEmbedSharePointURLToOutlook = ReadSettingFromRegistry("", "intEmbedSharePointURLToOutlook", "-1")
500: intDeleteSharePointItemWhenOutlookItemIsDeleted = ReadSettingFromRegistry("", "intDeleteSharePointItemWhenOutlookItemIsDeleted", "0")
510: intDeleteOutlookItem = ReadSettingFromRegistry("", "intDeleteOutlookItem", "0")


530: intHideProgressBar = ReadSettingFromRegistry("", "intHideProgressBar", "-1")
540: AppliedLanguage = ReadSettingFromRegistry("", "AppliedLanguage", "")
550: OpenPublishedItemInWebBrowser = ReadSettingFromRegistry("", "OpenPublishedItemInWebBrowser", "0")

600: intDontAllowMultipleItems = ReadSettingFromRegistry("", "intDontAllowMultipleItems", "-1")

620: intMoveCopyProcessedItemsTo = ReadSettingFromRegistry("", "intMoveCopyProcessedItemsTo", "0")
630: strMoveProcessedItemsToFolderMail = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderMail", "")
640: strMoveProcessedItemsToFolderAppointment = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderAppointment", "")
650: strMoveProcessedItemsToFolderTask = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderTask", "")
660: strMoveProcessedItemsToFolderJournal = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderJournal", "")
670: strMoveProcessedItemsToFolderContact = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderContact", "")

680: intNotifyTheseUsersOnNewMailPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewMailPublished", "0")
690: strNotifyTheseUsersOnNewMailPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewMailPublished", "")
700: intNotifyTheseUsersOnNewAppointmentPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewAppointmentPublished", "0")
710: strNotifyTheseUsersOnNewAppointmentPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewAppointmentPublished", "")
720: intNotifyTheseUsersOnNewTaskPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewTaskPublished", "0")
730: strNotifyTheseUsersOnNewTaskPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewTaskPublished", "")
740: intNotifyTheseUsersOnNewJournalPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewJournalPublished", "0")
750: strNotifyTheseUsersOnNewJournalPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewJournalPublished", "")
760: intNotifyTheseUsersOnNewContactPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewContactPublished", "0")
770: strNotifyTheseUsersOnNewContactPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewContactPublished", "")

780: intUpgradeChoice = ReadSettingFromRegistry("", "intUpgradeChoice", "1")
790: strUpgradeFoderPath = ReadSettingFromRegistry("", "strUpgradeFoderPath", "")
800: intUpgradeDisplayMessage = ReadSettingFromRegistry("", "intUpgradeDisplayMessage", "0")
810: intMarkComplete = ReadSettingFromRegistry("", "intMarkComplete", "1")
820: intDontAllowRepublish = ReadSettingFromRegistry("", "intDontAllowRepublish", "0")
830: intEmbedIDToSubject = ReadSettingFromRegistry("", "intEmbedIDToSubject", "-1")
840: intDisplayEmailBeforeSending = ReadSettingFromRegistry("", "intDisplayEmailBeforeSending", "0")

850: Exit Sub
L0:
860: subGlobalErrorHandler(Err, Erl, "ReadGeneralSettings", "")
  End Sub

  ''' <summary>
  ''' Resets only the flags that default to on, plus intUpgradeChoice to 1. Other settings keep
  ''' their values, and nothing is saved.
  ''' </summary>
  Public Sub InitializeSettingsListData()
10: On Error GoTo L0
20: intRetainAttachmentsInSharePoint = -1
30: intRetainImagesInSharePoint = -1
40: intEmbedSharePointURLToOutlook = -1
50: intMarkComplete = -1
70: intAllowUpdateToExistingSharePointItem = -1
90: intEmbedIDToSubject = -1
110: intUpgradeChoice = 1
120: Exit Sub
L0:
130: subGlobalErrorHandler(Err, Erl, "TeamSettings.Initialize", "")
  End Sub


  ''' <summary>
  ''' Writes the per-user options that are not part of the team settings item. There is no handler
  ''' here, so an error raised by a write reaches the caller.
  ''' </summary>
  Public Sub SaveMySettingsToRegistry()
    WriteSettingToRegistry("", "AppliedLanguage", AppliedLanguage)
    WriteSettingToRegistry("", "intHideProgressBar", intHideProgressBar)
    WriteSettingToRegistry("", "OpenPublishedItemInWebBrowser", OpenPublishedItemInWebBrowser)
    WriteSettingToRegistry("", "intDontAllowMultipleItems", intDontAllowMultipleItems)
    WriteSettingToRegistry("", "intMoveCopyProcessedItemsTo", intMoveCopyProcessedItemsTo)
    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderMail", strMoveProcessedItemsToFolderMail)
    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderAppointment", strMoveProcessedItemsToFolderAppointment)
    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderTask", strMoveProcessedItemsToFolderTask)
    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderJournal", strMoveProcessedItemsToFolderJournal)
    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderContact", strMoveProcessedItemsToFolderContact)

    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewMailPublished", intNotifyTheseUsersOnNewMailPublished)
    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewMailPublished", strNotifyTheseUsersOnNewMailPublished)
    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewAppointmentPublished", intNotifyTheseUsersOnNewAppointmentPublished)
    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewAppointmentPublished", strNotifyTheseUsersOnNewAppointmentPublished)
    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewTaskPublished", intNotifyTheseUsersOnNewTaskPublished)
    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewTaskPublished", strNotifyTheseUsersOnNewTaskPublished)
    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewJournalPublished", intNotifyTheseUsersOnNewJournalPublished)
    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewJournalPublished", strNotifyTheseUsersOnNewJournalPublished)
    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewContactPublished", intNotifyTheseUsersOnNewContactPublished)
    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewContactPublished", strNotifyTheseUsersOnNewContactPublished)

    WriteSettingToRegistry("", "intDisplayEmailBeforeSending", intDisplayEmailBeforeSending)

  End Sub

  ''' <summary>
  ''' Mirrors the team flags to the registry, then calls subSendMessage(0). Unless
  ''' blnOnlyOtherSettings is True, it also writes the six collections as their ToStringValues text.
  ''' The SharePoint read and every save method here call it with the default, so the registry
  ''' follows each in-memory change they make.
  ''' </summary>
  Public Sub SaveTeamSettingsToRegistry(Optional ByVal blnOnlyOtherSettings As Boolean = False)

10: On Error GoTo L0
20: WriteSettingToRegistry("", "intAllowUpdateToExistingSharePointItem", intAllowUpdateToExistingSharePointItem)
30: WriteSettingToRegistry("", "intRetainAttachmentsInSharePoint", intRetainAttachmentsInSharePoint)
40: WriteSettingToRegistry("", "intRemoveAttachmentsFromOutlook", intRemoveAttachmentsFromOutlook)
50: WriteSettingToRegistry("", "intUploadOutlookItemAsMSG", intUploadOutlookItemAsMSG)
60: WriteSettingToRegistry("", "intRetainImagesInSharePoint", intRetainImagesInSharePoint)
70: WriteSettingToRegistry("", "intEmbedSharePointURLToOutlook", intEmbedSharePointURLToOutlook)
80: WriteSettingToRegistry("", "intDeleteSharePointItemWhenOutlookItemIsDeleted", intDeleteSharePointItemWhenOutlookItemIsDeleted)
90: WriteSettingToRegistry("", "intDeleteOutlookItem", intDeleteOutlookItem)

110: WriteSettingToRegistry("", "intUpgradeChoice", intUpgradeChoice)
120: WriteSettingToRegistry("", "strUpgradeFoderPath", strUpgradeFoderPath)
130: WriteSettingToRegistry("", "intUpgradeDisplayMessage", intUpgradeDisplayMessage)
140: WriteSettingToRegistry("", "intMarkComplete", intMarkComplete)
150: WriteSettingToRegistry("", "intDontAllowRepublish", intDontAllowRepublish)
160: WriteSettingToRegistry("", "intEmbedIDToSubject", intEmbedIDToSubject)


170: If blnOnlyOtherSettings = False Then
180:  WriteSettingToRegistry("", "ConfiguredListsMail", objConfiguredListsMail.ToStringValues)
190:  WriteSettingToRegistry("", "ConfiguredListsAppointment", objConfiguredListsAppointment.ToStringValues)
200:  WriteSettingToRegistry("", "ConfiguredListsTask", objConfiguredListsTask.ToStringValues)
210:  WriteSettingToRegistry("", "ConfiguredListsJournal", objConfiguredListsJournal.ToStringValues)
220:  WriteSettingToRegistry("", "ConfiguredListsContact", objConfiguredListsContact.ToStringValues)
230:  WriteSettingToRegistry("", "ConfiguredLists", objConfiguredLists.ToStringValues)
240: End If

250: subSendMessage(0)
260: Exit Sub
L0:
270: subGlobalErrorHandler(Err, Erl, "TeamSettings.SaveTeamSettingsToRegistry", "")
  End Sub

  ''' <summary>
  ''' Packs the team flags into objGeneralSettings and writes its text to strTPS0. It then refreshes
  ''' the registry even when that SharePoint write fails, and returns the SharePoint result, or
  ''' False on error.
  ''' </summary>
  Public Function SaveOtherSettingsToSharePointItem() As Boolean
10: On Error GoTo L0
30: SaveAllGeneralSettingsFromDictionary()
40: Dim blnreturn As Boolean = saveValueToSharePointField("strTPS0", objGeneralSettings.ToStringText)
50: SaveTeamSettingsToRegistry()
60: Return blnreturn
    Exit Function
L0:
80: subGlobalErrorHandler(Err, Erl, "Global.SaveOtherSettingsToSharePointItem", "")
    Exit Function
  End Function


  ''' <summary>
  ''' Needs objMonitoredFolderSettingsList, which exists only after ReadAllSettingsFromRegistry;
  ''' there is no error handler here.
  ''' </summary>
  Public Sub SaveMonitoredFolderListToRegistry()
    WriteSettingToRegistry("", "PersonalMonitoredFoldersList", objMonitoredFolderSettingsList.ToText)
  End Sub

  ''' <summary>
  ''' Saves the team flags to SharePoint and the registry and discards the result.
  ''' </summary>
  Public Sub SaveInitialSettings()
10: On Error GoTo L0
20: SaveOtherSettingsToSharePointItem()
30: Exit Sub
L0:
40: subGlobalErrorHandler(Err, Erl, "Global.SaveInitialSettings", "")
  End Sub


  ''' <summary>
  ''' Writes one serialised collection to its SharePoint field, such as strTPS6 from
  ''' RemoveFolderConfiguredListFromSharePoint. It then rewrites the registry copy of all settings
  ''' whatever the outcome, and returns the SharePoint result.
  ''' </summary>
  Public Function SaveConfiguredList(ByVal strFieldName As String, ByVal strFieldValue As String)
10: On Error GoTo L0

    Dim bln As Boolean = saveValueToSharePointField(strFieldName, strFieldValue)

50: SaveTeamSettingsToRegistry()
    Return bln
    Exit Function
L0:
70: subGlobalErrorHandler(Err, Erl, "Global.SaveConfiguredList", "")
    Exit Function
  End Function

End Class
