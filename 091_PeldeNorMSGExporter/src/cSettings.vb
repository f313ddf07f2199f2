' Holds the add-in's export settings as public fields and moves them between the stored settings
' and optional team XML files. ReadSettings is the entry point: on first run subInitialize writes
' defaults, then every field is read back from storage, the recent-folder queue is rebuilt, and a
' team XML file is applied. ApplyTeamSettingsFromXMLConfigFile overwrites fields that the XML
' provides and calls SaveSettings, so team values replace stored ones on each load. AddNewFolder
' keeps a most-recent list of up to ten custom folders, stored as one CrLf-joined string.
Imports System
Imports System.IO
Imports System.Collections
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook
Public Class cSettings
    ''' <summary>
    ''' Chosen by ApplyTeamSettingsFromXMLConfigFile from the XML value, or loaded by ReadSettings
    ''' from the stored integer; subInitialize defaults it to RandomNumber.
    ''' </summary>
    Public MSGNamingOption As FileNamingOptions
    ''' <summary>
    ''' The integer flags below use 0 and 1, as the defaults in subInitialize show.
    ''' </summary>
    Public DeleteItemAfterExport As Integer
    Public AutoNameForCustomFolderExport As Integer 'to enable auto creation of folders for custom folder export
    Public SaveMSGWithSummaryInformation As Integer
    Public MSGGlobalFolderPath As String
    Public intOverwritePolicy As Integer
    Public FlagCompleteToItem As Integer
    Public FollowOutlookFolderHierarchy As Integer
    Public AllowCustomFolderByUser As Integer
    Public objMonitoredFolders As New cMonitoredFolders
    ''' <summary>
    ''' Held decrypted in memory; it is stored encrypted under the key "linfo".
    ''' </summary>
    Public strLicenseXML As String
    Public intCheckNewVersion As Integer = 0
    ''' <summary>
    ''' Once stored, ReadTeamSettingsEveryTimeAppPath reapplies the XML at this path on every
    ''' ReadSettings.
    ''' </summary>
    Public TeamSettingsPath As String
    Public DateFormatToUse As String
    Public LastSelectedFolder As String = ""
    ''' <summary>
    ''' Oldest entry first. AddNewFolder caps it at ten. It stays Nothing until ReadFolders runs, so
    ''' ReadSettings must come before AddNewFolder.
    ''' </summary>
    Public dicRecentFolders As Queue(Of String)

    ''' <summary>
    ''' Duplicates are ignored outright, so a repeated folder is not moved to the end and
    ''' LastSelectedFolder is not updated. With ten entries, the oldest is dequeued before the new
    ''' one is enqueued, leaving ten.
    ''' </summary>
    Public Sub AddNewFolder(ByVal strFolder As String)
10:     On Error GoTo L0
        Dim FolderPath As String = ""
20:     If Trim(strFolder) = "" Then Exit Sub
        ' The trailing slash is removed first, so "C:\Out\" and "C:\Out" count as one entry for
        ' the Contains check.
        FolderPath = fncClearEndSlash(strFolder)
        If FolderPath = "" Then Exit Sub
30:     If dicRecentFolders.Contains(FolderPath) Then Exit Sub
40:     If dicRecentFolders.Count > 9 Then
50:         dicRecentFolders.Dequeue()
60:
        End If
70:     dicRecentFolders.Enqueue(FolderPath)
80:     SaveLastSelectedFolder(FolderPath)
90:     Dim strRecentFolder As String = ""
100:    For Each FolderPath In dicRecentFolders
110:        If strRecentFolder = "" Then
120:            strRecentFolder = FolderPath
130:
            Else
140:            strRecentFolder = strRecentFolder & vbCrLf & FolderPath
150:
            End If
160:
        Next
170:    WriteSettingToRegistry("", "MostRecentCustomFolders", Trim(strRecentFolder))
180:    Exit Sub
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "AddNewFolder")
    End Sub

    ''' <summary>
    ''' The folder is stored only if the directory exists at that moment; otherwise
    ''' LastSelectedFolder keeps its previous value.
    ''' </summary>
    Private Sub SaveLastSelectedFolder(ByVal strFolder As String)
10:     On Error GoTo L0
20:     Dim strFP As String = ""
30:     strFP = fncClearEndSlash(strFolder)
40:     If strFP = "" Then Exit Sub
50:     If My.Computer.FileSystem.DirectoryExists(strFP) Then
60:         LastSelectedFolder = strFP
70:         WriteSettingToRegistry("", "LastSelectedFolder", LastSelectedFolder)
80:
        End If
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SaveLastSelectedFolder")
    End Sub

    ''' <summary>
    ''' Rebuilds the queue from the CrLf-joined string that AddNewFolder writes. Entries are taken
    ''' as stored, without trimming, deduplication or the ten-item cap. An empty stored value gives
    ''' an empty queue.
    ''' </summary>
    Private Sub ReadFolders()
10:     On Error GoTo L0
20:     Dim FoldersPath As String = ""
30:     FoldersPath = ReadSettingFromRegistry("", "MostRecentCustomFolders", "")
40:     dicRecentFolders = New Queue(Of String)
50:     If FoldersPath <> "" Then
60:         Dim strFolders() As String
70:         strFolders = Split(FoldersPath, vbCrLf)
80:         If strFolders.Length > 0 Then
90:             For Each FolderLine As String In strFolders
100:                dicRecentFolders.Enqueue(FolderLine)
110:
                Next
120:
            End If
130:
        End If
140:    Exit Sub
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ReadFolders")
    End Sub

    ''' <summary>
    ''' Called by ReadSettings on first run. Resume Next lets each default write be tried even if an
    ''' earlier one fails. Only some fields are set in memory here; ReadSettings reads the rest back
    ''' from storage right after. Any XML in the application folder is then applied over these
    ''' defaults.
    ''' </summary>
    Sub subInitialize()
10:     On Error Resume Next
20:     Dim strMyDefaultFolder As String
30:     strMyDefaultFolder = fncGetAMOFilesFolder(True)
40:     WriteSettingToRegistry("", "MSGGlobalFolderPath", strMyDefaultFolder)
50:     WriteSettingToRegistry("", "MSGNamingOption", FileNamingOptions.RandomNumber)
60:     MSGGlobalFolderPath = strMyDefaultFolder
70:     MSGNamingOption = FileNamingOptions.RandomNumber
80:     WriteSettingToRegistry("", "DeleteItemAfterExport", "0")
90:     WriteSettingToRegistry("", "AutoNameForCustomFolderExport", "1")
100:    WriteSettingToRegistry("", "SaveMSGWithSummaryInformation", "1")
110:    WriteSettingToRegistry("", "intOverwritePolicy", "0")
120:    WriteSettingToRegistry("", "FlagCompleteToItem", "1")
130:    WriteSettingToRegistry("", "FollowOutlookFolderHierarchy", "1")
140:    WriteSettingToRegistry("", "AllowCustomFolderByUser", "1")
150:    DeleteItemAfterExport = 0
160:    FollowOutlookFolderHierarchy = 1
170:    AllowCustomFolderByUser = 1
180:    ReadTeamSettingsFirstTimeFromAppPath()
190:    Err.Clear()
200:    Exit Sub
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "subInitialize")
    End Sub

    ''' <summary>
    ''' First run is detected when neither "MSGNamingOption" nor "MSGFolderOption" has a stored
    ''' value. Later runs apply the application-folder XML only while no TeamSettingsPath is stored.
    ''' After that, every field is reloaded from storage. Because of Resume Next, a failing read
    ''' leaves its field unchanged and the function still returns True.
    ''' </summary>
    Public Function ReadSettings() As Boolean
10:     On Error Resume Next
20:     If ReadSettingFromRegistry("", "MSGNamingOption", "") = "" And ReadSettingFromRegistry("", "MSGFolderOption", "") = "" Then
30:         subInitialize()
40:
        Else
50:         If Trim(ReadSettingFromRegistry("", "TeamSettingsPath", "")) = "" Then
60:             ReadTeamSettingsFirstTimeFromAppPath()
70:
            End If
80:
        End If
90:     DateFormatToUse = Trim(ReadSettingFromRegistry("", "DateFormatToUse", ""))
100:    MSGGlobalFolderPath = ReadSettingFromRegistry("", "MSGGlobalFolderPath", "")
110:    AllowCustomFolderByUser = GetInteger(ReadSettingFromRegistry("", "AllowCustomFolderByUser", "1"))
120:    FollowOutlookFolderHierarchy = GetInteger(ReadSettingFromRegistry("", "FollowOutlookFolderHierarchy", "1"))
130:    MSGNamingOption = CInt(ReadSettingFromRegistry("", "MSGNamingOption", ""))
140:    DeleteItemAfterExport = GetInteger(ReadSettingFromRegistry("", "DeleteItemAfterExport", ""))
150:    AutoNameForCustomFolderExport = GetInteger(ReadSettingFromRegistry("", "AutoNameForCustomFolderExport", ""))
160:    SaveMSGWithSummaryInformation = GetInteger(ReadSettingFromRegistry("", "SaveMSGWithSummaryInformation", ""))
        ' A missing value reads as "" and GetInteger turns it into 0, the overwrite-policy
        ' default.
        intOverwritePolicy = GetInteger(ReadSettingFromRegistry("", "intOverwritePolicy", ""))
170:    FlagCompleteToItem = GetInteger(ReadSettingFromRegistry("", "FlagCompleteToItem", ""))
220:    intCheckNewVersion = ReadSettingFromRegistry("", "intCheckNewVersion", "0")

230:    Dim strFolderXML As String = ""
240:    strFolderXML = ReadSettingFromRegistry("", "strMonitoredFolders", "")
250:    objMonitoredFolders.FromText(strFolderXML)
260:    LastSelectedFolder = ReadSettingFromRegistry("", "LastSelectedFolder", "")
270:    ReadFolders()
280:    strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
290:    ReadTeamSettingsEveryTimeAppPath()
300:    If strLicenseXML <> "" Then
310:        strLicenseXML = fncDecrypt(strLicenseXML)
320:
        End If
330:    Err.Clear()
340:    ReadSettings = True
350:    Exit Function
360:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "LoadSettings")
    End Function

    ''' <summary>
    ''' The caller's plain text is kept in strLicenseXML, and only the encrypted form is stored,
    ''' matching the fncDecrypt call in ReadSettings.
    ''' </summary>
    Public Sub WriteRegLicense(ByVal strXML As String)
10:     On Error Resume Next
20:     strLicenseXML = strXML
        WriteSettingToRegistry("", "linfo", fncEncrypt(strXML))
40:     Err.Clear()
50:     Exit Sub
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "WriteRegLicense")
    End Sub

    ''' <summary>
    ''' Converts by assigning the string to the Integer result. For example, "12" gives 12. An empty
    ''' string, or a failed conversion such as "abc", gives 0.
    ''' </summary>
    Public Function GetInteger(ByVal strValue As String) As Integer
10:     If strValue = "" Then
20:         Return 0
30:
        Else
40:         On Error Resume Next
50:         GetInteger = strValue
60:         If Err.Number <> 0 Then
                ' The error is cleared so that it does not leak into the caller's own Resume Next
                ' checks, such as the Err.Number test in SaveSettings.
                Err.Clear()
                Return 0
            End If
70:
        End If
    End Function

    ''' <summary>
    ''' Returns True only if no write left Err set, since Resume Next keeps the last error number.
    ''' LastSelectedFolder, the recent folders, TeamSettingsPath and the license are not written
    ''' here; each has its own write elsewhere in this class.
    ''' </summary>
    Function SaveSettings() As Boolean
10:     On Error Resume Next
20:     WriteSettingToRegistry("", "MSGGlobalFolderPath", MSGGlobalFolderPath)
30:     WriteSettingToRegistry("", "MSGNamingOption", CInt(MSGNamingOption))
40:     WriteSettingToRegistry("", "DeleteItemAfterExport", (DeleteItemAfterExport))
50:     WriteSettingToRegistry("", "AutoNameForCustomFolderExport", (AutoNameForCustomFolderExport))
        WriteSettingToRegistry("", "SaveMSGWithSummaryInformation", CInt(SaveMSGWithSummaryInformation))
60:     WriteSettingToRegistry("", "FollowOutlookFolderHierarchy", (FollowOutlookFolderHierarchy))
70:     WriteSettingToRegistry("", "AllowCustomFolderByUser", (AllowCustomFolderByUser))
80:     WriteSettingToRegistry("", "intOverwritePolicy", (intOverwritePolicy))
130:    WriteSettingToRegistry("", "FlagCompleteToItem", (FlagCompleteToItem))
140:    WriteSettingToRegistry("", "strMonitoredFolders", (objMonitoredFolders.ToText()))
150:    WriteSettingToRegistry("", "intCheckNewVersion", (intCheckNewVersion))
        WriteSettingToRegistry("", "DateFormatToUse", Trim(DateFormatToUse))
160:    If Err.Number = 0 Then SaveSettings = True
170:    Err.Clear()
180:    Exit Function
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SaveSettings")
    End Function

    ''' <summary>
    ''' Writes only the monitored-folder text, leaving all other settings untouched.
    ''' </summary>
    Public Sub SaveMonitoredFoldersInfo()
10:     On Error GoTo L0
20:     WriteSettingToRegistry("", "strMonitoredFolders", (objMonitoredFolders.ToText()))
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SaveMonitoredFoldersInfo")
    End Sub

    ''' <summary>
    ''' Reads the stored counter, adds one and stores it again, so a stored 41 gives 42. When
    ''' nothing is stored, the conversion of "" fails under Resume Next and the counter starts at 1.
    ''' </summary>
    Public Function GetIncrementalNumber() As Long
10:     On Error GoTo L0
20:     On Error Resume Next
        Dim lngIncrementalNumber As Long
30:     lngIncrementalNumber = ReadSettingFromRegistry("", "IncrementalNumber", "")
40:     lngIncrementalNumber = lngIncrementalNumber + 1
50:     WriteSettingToRegistry("", "IncrementalNumber", lngIncrementalNumber)
60:     GetIncrementalNumber = lngIncrementalNumber
70:     Exit Function
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "GetIncrementalNumber")
    End Function

    ''' <summary>
    ''' Takes the first element with the tag anywhere in the document. When the tag is missing or
    ''' its text is empty, the function returns Nothing, which callers see as equal to "".
    ''' </summary>
    Public Function GetTagValueFromXMLDocument(ByVal objXMLFile As System.Xml.XmlDocument, ByVal strTagName As String) As String
10:     Dim XMLNode As System.Xml.XmlNode
20:     On Error GoTo L0
30:     XMLNode = objXMLFile.GetElementsByTagName(strTagName).Item(0)
40:     If XMLNode IsNot Nothing Then
50:         If XMLNode.InnerText <> "" Then
60:             Return XMLNode.InnerText
            End If
80:
        End If
90:     XMLNode = Nothing
100:    Exit Function
L0:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.GetTagValueFromXMLDocument")
    End Function

    ''' <summary>
    ''' Looks for MSGExporterSettingsInfo.xml next to the application. ReadSettings uses it on first
    ''' run and whenever no TeamSettingsPath is stored.
    ''' </summary>
    Public Sub ReadTeamSettingsFirstTimeFromAppPath()
        'Hard coded path to read the config files for eve
10:     On Error GoTo L0
20:     Dim xmlSettingsPath As String = ""
30:     xmlSettingsPath = fncClearEndSlash(GetAppFolderPath()) & "\MSGExporterSettingsInfo.xml"
40:     If My.Computer.FileSystem.FileExists(xmlSettingsPath) Then
50:         ApplyTeamSettingsFromXMLConfigFile(xmlSettingsPath)
60:
        End If
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ReadTeamSettingsFirstTimeFromAppPath")
    End Sub

    ''' <summary>
    ''' With no stored path, the current settings are left as they are. A stored path whose file is
    ''' missing is skipped silently.
    ''' </summary>
    Public Sub ReadTeamSettingsEveryTimeAppPath()
        'Read Team setting every time
10:     On Error GoTo L0
30:     TeamSettingsPath = ReadSettingFromRegistry("", "TeamSettingsPath", "")
40:     If TeamSettingsPath = "" Then
            Exit Sub
        End If
70:     If My.Computer.FileSystem.FileExists(TeamSettingsPath) Then
80:         ApplyTeamSettingsFromXMLConfigFile(TeamSettingsPath)
90:
        End If
100:
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ReadTeamSettingsEveryTimeAppPath")
    End Sub

    ''' <summary>
    ''' Only tags with non-empty text overwrite fields, so a partial XML keeps the other values.
    ''' DeleteItemAfterExport and FlagCompleteToItem are not read from the XML.
    ''' </summary>
    Public Sub ApplyTeamSettingsFromXMLConfigFile(ByVal strTeamSettingsXMLPath As String)
10:     Dim objXml As New System.Xml.XmlDocument
20:     Dim strTemp As String = ""
30:     On Error GoTo L0
40:     If My.Computer.FileSystem.FileExists(strTeamSettingsXMLPath) Then
50:         objXml.Load(strTeamSettingsXMLPath)
60:         strTemp = GetTagValueFromXMLDocument(objXml, "MSGGlobalFolderPath")
70:         If strTemp <> "" Then
80:             MSGGlobalFolderPath = strTemp
90:
            End If
100:        strTemp = GetTagValueFromXMLDocument(objXml, "MSGNamingOption")
110:        If strTemp <> "" Then
120:            MSGNamingOption = CInt(strTemp)
130:
            End If
140:        strTemp = GetTagValueFromXMLDocument(objXml, "DateFormatToUse")
150:        If strTemp <> "" Then
160:            DateFormatToUse = strTemp
170:
            End If
180:        strTemp = GetTagValueFromXMLDocument(objXml, "intOverwritePolicy")
190:        If strTemp <> "" Then
                ' A non-numeric value fails CInt and jumps to L0, which skips the remaining tags
                ' and the save.
                intOverwritePolicy = CInt(strTemp)
200:
            End If
210:        strTemp = GetTagValueFromXMLDocument(objXml, "FollowOutlookFolderHierarchy")
220:        If strTemp <> "" Then
230:            FollowOutlookFolderHierarchy = CInt(strTemp)
240:
            End If
250:        strTemp = GetTagValueFromXMLDocument(objXml, "AllowCustomFolderByUser")
260:        If strTemp <> "" Then
270:            AllowCustomFolderByUser = CInt(strTemp)
280:
            End If
290:        strTemp = GetTagValueFromXMLDocument(objXml, "AutoNameForCustomFolderExport")
300:        If strTemp <> "" Then
310:            AutoNameForCustomFolderExport = CInt(strTemp)
320:
            End If
330:        strTemp = GetTagValueFromXMLDocument(objXml, "SaveMSGWithSummaryInformation")
340:        If strTemp <> "" Then
350:            SaveMSGWithSummaryInformation = CInt(strTemp)
360:
            End If
370:        strTemp = GetTagValueFromXMLDocument(objXml, "TeamSettingsPath")
380:        If strTemp <> "" Then
390:            TeamSettingsPath = strTemp
400:
            End If
410:        If MSGGlobalFolderPath = "" Then
                ' An empty folder, from both the stored settings and the XML, falls back to the
                ' same default folder that subInitialize uses.
                MSGGlobalFolderPath = fncGetAMOFilesFolder(True)
            End If
420:        SaveSettings()
430:        WriteSettingToRegistry("", "TeamSettingsPath", TeamSettingsPath)
440:
        End If
450:    Exit Sub
' Reached on load or conversion errors. Fields set before the failure stay changed in memory but
' are not saved.
L0:
460:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ApplyTeamSettingsFromXMLConfigFile")
    End Sub
End Class
