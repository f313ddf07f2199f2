' Imports message files into PST stores through a late-bound Redemption RDO session kept in the
' shared objRdoSession, and supplies helpers for releasing COM objects, reading message bodies and
' formatting dates. StartRdoSession creates the session, and the export routines open each file
' with GetMessageFromMsgFile and CopyTo it into a folder that is either looked up by path or
' created in a new PST store. ExportMailToPstFolder and ExportToPstFolder end with
' subShutdownRdoSession, which leaves objRdoSession Nothing until StartRdoSession runs again.
' CreatePstFile mirrors a directory tree through the recursive ScanFolderForFiles. Errors go to
' subGlobalErrorHandler with the Erl line number, while failures on single files are suppressed so
' the rest of a batch continues.
Imports System.Runtime.InteropServices
Imports System.IO

Public Module mRedemption
    Public Enum enOutlookCurrentUserInfo
        UserName = 0
        Email = 1
    End Enum

    ''' <summary>
    ''' Copied into the AuthKey of every session StartRdoSession creates, before any logon.
    ''' </summary>
    Public Const REDEMPTIONKEY = "YOUR_REDEMPTION_AUTH_KEY"




    ''' <summary>
    ''' Supplies new_RDOSession, which is the only way this module creates a session;
    ''' StartRdoSession rebuilds it if it was set to Nothing.
    ''' </summary>
    Public RedemptionLoaded As cELREVANLibLoader = New cELREVANLibLoader
    Public Bit64Office As Boolean = False
    Public Bit64App As Boolean = False
    ''' <summary>
    ''' Local time minus UTC in minutes, refreshed whenever StartRdoSession creates a session; until
    ''' then it holds the Double default of zero, which makes GetRedemptionFriendlyDate skip its UTC
    ''' shift.
    ''' </summary>
    Public dbOffsetUTCLocalMinutes As Double

    ''' <summary>
    ''' The one session every routine here works through; StartRdoSession fills it only when it is
    ''' Nothing, and subShutdownRdoSession logs it off and clears it again.
    ''' </summary>
    Public objRdoSession As Object = Nothing

    ''' <summary>
    ''' Chooses the label from Bit64App alone.
    ''' </summary>
    Public Function GetBitness() As String
        Dim strBitness As String = ""
        If Bit64App = True Then
            strBitness = "64-bit"
        Else
            strBitness = "32-bit"
        End If

        Return strBitness
    End Function

    ''' <summary>
    ''' Copies one message file into the existing folder at RdoFolderPath, then shuts the session
    ''' down and reports the outcome; objRdoSession must already be started. The On Error Resume
    ''' Next inside the folder check replaces the L0 handler for the rest of the procedure, so open
    ''' and copy failures are skipped silently. The counter rises before CopyTo, so it counts
    ''' messages opened from the file.
    ''' </summary>
    Public Sub ExportMailToPstFolder(MsgFile As String)
10:     On Error GoTo L0

20:     Dim objRdoInboxFolder As Object = Nothing
30:     Dim objRdoMessage As Object = Nothing
40:     Dim intMessagesExported As Integer = 0

50:     objRdoInboxFolder = objRdoSession.GetFolderFromPath(RdoFolderPath)
60:     If Not objRdoInboxFolder Is Nothing Then
70:         Dim objRdoExportingMessage As Object = Nothing

80:         On Error Resume Next

90:         objRdoExportingMessage = objRdoSession.GetMessageFromMsgFile(MsgFile)
100:        If Not objRdoExportingMessage Is Nothing Then
110:            intMessagesExported = intMessagesExported + 1
120:            objRdoExportingMessage.CopyTo(objRdoInboxFolder)
130:        End If

140:        Err.Clear()

150:        ReleaseCOM(objRdoExportingMessage)
160:        objRdoExportingMessage = Nothing
170:    End If

180:    ReleaseCOM(objRdoInboxFolder)
190:    objRdoInboxFolder = Nothing

200:    subShutdownRdoSession()

210:    If intMessagesExported > 0 Then
220:        MsgBox("Email successfully exported to the PST folder '" & Replace(RdoFolderPath, "\\", "") & "'", vbInformation, "IMAP to PST Converter")
230:    Else
240:        MsgBox("There were problems in exporting the email to the chosen PST folder.", vbCritical, "IMAP to PST Converter")
250:    End If

260:    Exit Sub

' Only errors raised before the Resume Next switch arrive here, such as a failed folder lookup or
' a session that is Nothing.
L0:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Redemption.ExportMailToPstFolder")
    End Sub

    ''' <summary>
    ''' Copies every file directly inside MsgFilefolder, without its subfolders, into one target
    ''' folder. With blnCreateNewPstFile set, that folder is an Inbox under the root of a new PST at
    ''' OutputPstFile, named by GetFolderNameFromPath(ChosenFolderPath). Otherwise it is the
    ''' existing folder at RdoFolderPath. The message shown at the end reports how many files opened
    ''' as messages: 12 readable files among 15 report 12.
    ''' </summary>
    Public Sub ExportToPstFolder(MsgFilefolder As String)
10:     On Error GoTo L0

20:     Dim strMsgFile As String = ""
30:     Dim objRdoInboxFolder As Object = Nothing
40:     Dim intMessagesExported As Integer = 0

50:     If blnCreateNewPstFile Then
60:         Dim objRdoNewStore As Object = Nothing

70:         Dim strPstName As String = ""
80:         strPstName = GetFolderNameFromPath(ChosenFolderPath)

90:         If objRdoSession Is Nothing Then
                ' Only the new-store branch starts a session on demand; the lookup branch needs
                ' objRdoSession to be set already.
                StartRdoSession()
            End If

100:        objRdoNewStore = objRdoSession.Stores.AddPSTStore(OutputPstFile, 2, strPstName)

110:        objRdoInboxFolder = objRdoNewStore.IPMRootFolder.Folders.Add("Inbox")
120:    Else
130:        objRdoInboxFolder = objRdoSession.GetFolderFromPath(RdoFolderPath)
140:    End If

150:    If Not objRdoInboxFolder Is Nothing Then
160:        Dim dirCurrentFolder As IO.DirectoryInfo = Nothing

170:        dirCurrentFolder = My.Computer.FileSystem.GetDirectoryInfo(MsgFilefolder)

            ' The Dim with initializer inside the loop runs on each pass, so a file that fails to
            ' open leaves objRdoExportingMessage Nothing and is skipped instead of copying the
            ' previous message again.
            Dim fiMsgFile As IO.FileInfo

180:        For Each fiMsgFile In dirCurrentFolder.GetFiles
190:            strMsgFile = fiMsgFile.FullName

200:            Dim objRdoExportingMessage As Object = Nothing

210:            On Error Resume Next

220:            objRdoExportingMessage = objRdoSession.GetMessageFromMsgFile(strMsgFile)
230:            If Not objRdoExportingMessage Is Nothing Then
240:                intMessagesExported = intMessagesExported + 1
250:                objRdoExportingMessage.CopyTo(objRdoInboxFolder)
260:            End If

270:            Err.Clear()

280:            ReleaseCOM(objRdoExportingMessage)
290:            objRdoExportingMessage = Nothing
300:        Next
310:    End If

320:    ReleaseCOM(objRdoInboxFolder)
330:    objRdoInboxFolder = Nothing

340:    subShutdownRdoSession()

350:    If intMessagesExported > 0 Then
360:        If blnCreateNewPstFile Then
370:            MsgBox(intMessagesExported & " emails successfully exported to new PST file '" & fncGetFileName(OutputPstFile) & "'", vbInformation, "IMAP to PST Converter")
380:        Else
390:            MsgBox(intMessagesExported & " emails successfully exported to the PST folder '" & Replace(RdoFolderPath, "\\", "") & "'", vbInformation, "IMAP to PST Converter")
400:        End If
410:    Else
420:        MsgBox("There were problems in exporting the emails to the chosen PST folder.", vbCritical, "IMAP to PST Converter")
430:    End If

440:    Exit Sub

' Once the loop's Resume Next has run, no error reaches this label, so it covers only store
' creation, the folder lookup and reading the directory.
L0:
450:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Redemption.ExportToPstFolder")
    End Sub

    ''' <summary>
    ''' Builds a new PST at OutputPstFile whose folders mirror the subdirectories of
    ''' MsgRootFilefolder. Each top-level subdirectory becomes a folder under the IPM root and is
    ''' filled by ScanFolderForFiles. Files lying directly in MsgRootFilefolder are not imported,
    ''' because only GetDirectories is walked at this level. A session is started if needed and is
    ''' not shut down here.
    ''' </summary>
    Public Sub CreatePstFile(MsgRootFilefolder As String, OutputPstFile As String, PstName As String)
10:     On Error GoTo L0

20:     If objRdoSession Is Nothing Then
            StartRdoSession()
        End If

30:     Dim objRdoNewStore As Object = Nothing
60:     objRdoNewStore = objRdoSession.Stores.AddPSTStore(OutputPstFile, 2, PstName)

70:     Dim dirRootFolder As IO.DirectoryInfo = Nothing
80:     dirRootFolder = My.Computer.FileSystem.GetDirectoryInfo(MsgRootFilefolder)

90:     Dim objRdoRootFolder As Object = Nothing

100:    For Each dirCurrentFolder In dirRootFolder.GetDirectories
110:        objRdoRootFolder = objRdoNewStore.IPMRootFolder.Folders.Add(dirCurrentFolder.Name)
            ' No Resume Next is active at this level, so a failing Folders.Add jumps to L0 and
            ' abandons the remaining subdirectories.
            If Not objRdoRootFolder Is Nothing Then
120:            ScanFolderForFiles(dirCurrentFolder, objRdoRootFolder)
130:        End If
140:    Next

150:    Exit Sub

' Appends the PST path and display name to the error text so the failing store can be identified.
L0:
160:    subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & OutputPstFile & vbCrLf & vbCrLf & PstName, Err.Number, Erl(), "Redemption.CreatePstFile")
    End Sub

    ''' <summary>
    ''' Recursively imports one directory. It first copies every file that opens as a message into
    ''' objRdoFolder, then gives each subdirectory a child folder of the same name and scans it, so
    ''' depth on disk matches depth in the store. After the first Resume Next, failures on single
    ''' files or folders are skipped without stopping the walk.
    ''' </summary>
    Public Sub ScanFolderForFiles(objParentFolder As IO.DirectoryInfo, objRdoFolder As Object)
10:     On Error GoTo L0

        Dim dirCurrentFolder As IO.DirectoryInfo
        Dim strMsgFile As String

40:     For Each fiMsgFile In objParentFolder.GetFiles
50:         strMsgFile = fiMsgFile.FullName

60:         Dim objRdoExportingMessage As Object = Nothing

70:         On Error Resume Next

80:         objRdoExportingMessage = objRdoSession.GetMessageFromMsgFile(strMsgFile)
90:         If Not objRdoExportingMessage Is Nothing Then
100:            objRdoExportingMessage.CopyTo(objRdoFolder)
110:        End If

120:        Err.Clear()

130:        ReleaseCOM(objRdoExportingMessage)
140:        objRdoExportingMessage = Nothing
150:    Next

160:    Dim objNewFolder As Object = Nothing

170:    For Each dirCurrentFolder In objParentFolder.GetDirectories
180:        On Error Resume Next
190:        objNewFolder = objRdoFolder.Folders.Add(dirCurrentFolder.Name)
200:        If Not objNewFolder Is Nothing Then
210:            ScanFolderForFiles(dirCurrentFolder, objNewFolder)
220:        End If

230:        Err.Clear()
240:    Next

250:    Exit Sub

' Reached only by errors before the first file, for example when GetFiles cannot read
' objParentFolder.
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.ScanFolderForFiles")
    End Sub

    ''' <summary>
    ''' Creates the shared session only if none exists, sets its AuthKey, records the UTC offset and
    ''' calls logon unless blnLoadPst is True. It returns True only when an existing session was
    ''' found. A new session, a creation that yields Nothing, or an error all give False, so the
    ''' result says whether a session was reused.
    ''' </summary>
    Public Function StartRdoSession(Optional blnLoadPst As Boolean = False) As Boolean
10:     On Error GoTo L0

20:     Dim bln As Boolean = False

30:     If RedemptionLoaded Is Nothing Then
            ' Allows a session to be created even after the loader field has been cleared.
            RedemptionLoaded = New cELREVANLibLoader
        End If

40:     If objRdoSession Is Nothing Then

60:         objRdoSession = RedemptionLoaded.new_RDOSession()

70:         If Not objRdoSession Is Nothing Then

80:             objRdoSession.AuthKey = REDEMPTIONKEY

90:             dbOffsetUTCLocalMinutes = GetOffsetTimeUTCAndLocal()
                ' With blnLoadPst the session is created and keyed but left without logon.
                If Not blnLoadPst Then objRdoSession.logon()
100:        End If
110:    Else
120:        bln = True
130:    End If

140:    Return bln

' Execution falls off the end after the handler, so an error returns the Boolean default False.
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Helper.StartRdoSession")
    End Function

    ''' <summary>
    ''' Returns the local zone's current UTC offset in minutes, with daylight saving included, for
    ''' example 330 at UTC+5:30 and -300 at UTC-5.
    ''' </summary>
    Public Function GetOffsetTimeUTCAndLocal() As Double
10:     On Error GoTo L0

20:     Dim tsOffset As TimeSpan = TimeZoneInfo.Local.GetUtcOffset(Now)

30:     Return tsOffset.TotalMinutes

40:     Exit Function

' An error returns the Double default of zero, which GetRedemptionFriendlyDate treats as no shift.
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "GetOffsetTimeUTCAndLocal")
    End Function

    ''' <summary>
    ''' Resume Next lets the release and clearing run even if LogOff fails; with no session, it only
    ''' clears the variable.
    ''' </summary>
    Public Sub subShutdownRdoSession()
        On Error Resume Next

        If Not objRdoSession Is Nothing Then
            objRdoSession.LogOff()
        End If

        ReleaseCOM(objRdoSession)

10:     objRdoSession = Nothing

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Reads plain Body for items whose MessageClass contains REPORT.IPM.NOTE in any letter case;
    ''' otherwise it reads HTMLBody and falls back to Body when that is empty. A Nothing item yields
    ''' an empty string.
    ''' </summary>
    Public Function GetSafeBody(objSafeItem As Object) As String
10:     On Error GoTo L1

20:     Dim strBody As String = ""
        ' This replaces the L1 handler, so any property error just keeps whatever strBody last
        ' held.
        On Error Resume Next

30:     If Not objSafeItem Is Nothing Then
40:         If InStr(UCase(objSafeItem.MessageClass), "REPORT.IPM.NOTE") > 0 Then
50:             strBody = objSafeItem.Body
60:         Else
70:             strBody = objSafeItem.HTMLBody

80:             If strBody = "" Then
90:                 strBody = objSafeItem.Body
100:            End If
110:        End If
120:    End If

        Err.Clear()

130:    Return strBody

Exit_This:
140:    Exit Function
L1:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "getSafeBody")
    End Function

    ''' <summary>
    ''' Gives HTMLBody, or Body when the HTML is empty, unless blnPlainBody asks for Body directly;
    ''' errors are ignored and leave the last value read.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItem(ouiOutlookItem As Object, Optional blnPlainBody As Boolean = False) As String
10:     On Error Resume Next

20:     Dim strRet As String = ""

30:     If blnPlainBody = False Then
40:         strRet = ouiOutlookItem.HTMLBody
50:         If strRet = "" Then
60:             strRet = ouiOutlookItem.Body
70:         End If
80:     Else
90:         strRet = ouiOutlookItem.Body
100:    End If

110:    Return strRet

120:    Err.Clear()

130:    Exit Function
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "GetSafeBodyFromOutlookItem")
    End Function

    ''' <summary>
    ''' Returns the wrapper's remaining reference count from Marshal.ReleaseComObject, or zero for
    ''' Nothing; ByRef lets it clear the caller's variable.
    ''' </summary>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer
7900:   On Error Resume Next
        '***************************************************************************************************
        ' Procedure:    ReleaseCOMObject
        ' Purpose:      It reduces the reference count by one of the COM object that is passed into the procedure
        '               It is used to Release every COM object after it has been used
        ' Arguments:    objCOM       - the COM object
7910:   If Not objCOM Is Nothing Then
7920:       ReleaseCOMObject = Marshal.ReleaseComObject(objCOM)        ' Decrease the RefCount on the COM object
7930:   End If
7940:   objCOM = Nothing
7950:   Err.Clear()
7960:   Exit Function

7970:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOMObject")

    End Function

    ''' <summary>
    ''' Discards the count and, by default, forces GC.Collect; every call in this module uses that
    ''' default, so batch exports run one collection per message.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object, Optional blnGCCollect As Boolean = True) As Integer
7980:   On Error Resume Next
        '***************************************************************************************************
        ' Procedure:    ReleaseCOM
        ' Purpose:      It reduces the reference count by one of the COM object that is passed into the procedure
        '               It is used to Release every COM object after it has been used
        ' Arguments:    objCOM       - the COM object
        '               blnGCCollect - run a garbage collection after the release
8000:   If IsNothing(objCOM) = False Then
8010:       Marshal.ReleaseComObject(objCOM)                ' Decrease the RefCount on the COM object
8020:       If blnGCCollect = True Then GC.Collect()
8030:   End If
8040:   objCOM = Nothing
8050:   Err.Clear()
8060:   Exit Function

8070:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOM")


    End Function


    ''' <summary>
    ''' Builds yyyy-MM-dd HH:mm:ss text. With blnNow, dtDate keeps its own time, turned to UTC if
    ''' blnConvertToUTC is set. Otherwise it builds a start or end bound for the day and shifts the
    ''' clock and day by the offset split into hours and minutes. At +120 the start is the previous
    ''' day at 21:59:00 and the end is the same day at 21:59:00. At -300 the start is 05:00:00 on
    ''' dtDate and the end is 05:00:00 the next day.
    ''' </summary>
    Public Function GetRedemptionFriendlyDate(ByVal dtDate As Date, ByVal blnStart As Boolean, Optional ByVal blnNow As Boolean = False, Optional ByVal blnConvertToUTC As Boolean = True) As Object
        'On @dtDate (local time) , the individual call will use 00:00:00 as first parameter and 23:59:00 as second parameter

40:     On Error GoTo L0

        Dim strTime As String
        Dim strMonth As String
        Dim strDay As String

50:     If blnNow = False Then
60:         If blnConvertToUTC = False Or dbOffsetUTCLocalMinutes = 0 Then

70:             If blnStart = True Then
80:                 strTime = "00:00:00"
90:             Else
100:                strTime = "23:59:00"
110:            End If

120:        Else


130:            Dim intHour As Integer = 0
140:            Dim intMin As Integer = 0

150:            intHour = GetHourPartFromHoursMinutesInteger(Math.Abs(dbOffsetUTCLocalMinutes))
160:            intMin = GetMinutesPartFromHoursMinutesInteger(Math.Abs(dbOffsetUTCLocalMinutes))

170:            Dim strHour As String = ""
180:            Dim strMin As String = ""

190:            If blnStart = True Then
200:                If dbOffsetUTCLocalMinutes > 0 Then
210:                    strHour = (23 - intHour)
220:                    strMin = (59 - intMin)
230:                    dtDate = dtDate.AddDays(-1)
240:                Else
250:                    strHour = (intHour)
260:                    strMin = (intMin)
270:                End If

280:            Else
290:                If dbOffsetUTCLocalMinutes > 0 Then
300:                    strHour = (23 - intHour)
310:                    strMin = (59 - intMin)
320:                Else
330:                    strHour = (intHour)
340:                    strMin = (intMin)
350:                    dtDate = dtDate.AddDays(1)
360:                End If
370:            End If

380:            If Len(strHour) = 1 Then strHour = "0" & strHour
390:            If Len(strMin) = 1 Then strMin = "0" & strMin

400:            strTime = strHour & ":" & strMin & ":00"

410:        End If
420:    Else

430:        If blnConvertToUTC = True Then dtDate = dtDate.ToUniversalTime

470:        Dim strHHNow As String = Hour(dtDate)
480:        If Len(strHHNow) = 1 Then strHHNow = "0" & strHHNow
490:        Dim strMINow As String = Minute(dtDate)
500:        If Len(strMINow) = 1 Then strMINow = "0" & strMINow
510:        Dim strSSNow As String = Second(dtDate)
520:        If Len(strSSNow) = 1 Then strSSNow = "0" & strSSNow

530:        strTime = strHHNow & ":" & strMINow & ":" & strSSNow

540:    End If


550:    strMonth = Month(dtDate)
560:    If Len(strMonth) = 1 Then strMonth = "0" & strMonth

570:    strDay = DateAndTime.Day(dtDate)
580:    If Len(strDay) = 1 Then strDay = "0" & strDay

590:    GetRedemptionFriendlyDate = Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strTime
600:    Exit Function
' The function then ends with Nothing, the default for its Object result.
L0:
610:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "GetRedemptionFriendlyDate")

    End Function
    ''' <summary>
    ''' Rounds minutes/60 to two decimals, turns it back into text and keeps what lies before the
    ''' culture's decimal separator: 330 gives 5.5 and then 5.
    ''' </summary>
    Public Function GetHourPartFromHoursMinutesInteger(ByVal intMinutes As Double) As Integer
10:     On Error GoTo L0

        '    @Description
        '                Given parameter intMinutes
        '                it converts it HOURS,FRACTIONOFHOURS
        '                gets the HOURS part
        '                returns the HOURS part as number, and the FRACTIONOFHOURS will be used for getting the minutes

        '    @Parameters
        '                ByVal intMinutes as double

        Dim HoursNumeric As Double

40:     Dim intRet As Integer = 0

        ' Taken from the current culture because the implicit Double-to-text conversion below uses
        ' that culture's separator.
        Dim DecimalSeparator As String

50:     DecimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

60:     If DecimalSeparator = "" Then DecimalSeparator = "."

70:     HoursNumeric = FormatNumber(intMinutes / 60, 2)

80:     Dim lngDecimal As Integer = InStr(HoursNumeric, DecimalSeparator)

        Dim strHouursStr As String

90:     If lngDecimal > 0 Then
100:        strHouursStr = Left(HoursNumeric, lngDecimal - 1)
110:    Else
120:        strHouursStr = HoursNumeric
130:    End If

        If strHouursStr = "" Then strHouursStr = 0

        intRet = strHouursStr

170:    Return intRet

180:    Exit Function
' An error returns the Integer default of zero.
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "CaseForm.GetHourPartFromHoursMinutesInteger")
    End Function

    ''' <summary>
    ''' Keeps the text from the separator onward, reads it as a fraction and multiplies by 60: 330
    ''' gives 5.5, then .5, then 30. At 50 minutes the two-decimal rounding gives 0.83 and 49.8, and
    ''' the Integer result rounds that to 50. Whole hours such as 60 have no separator and give 0.
    ''' </summary>
    Public Function GetMinutesPartFromHoursMinutesInteger(ByVal intMinutes As Double) As Integer
10:     On Error GoTo L0

        '    @Description
        '                Given parameter intMinutes
        '                it converts it HOURS,FRACTIONOFHOURS
        '                gets the FRACTIONOFHOURS
        '                returns the number of minutes (after rounding FRACTIONOFHOURS*60)

        '    @Parameters
        '                ByVal intMinutes as double

        Dim strMinutes As String

        Dim HoursNumeric As Double

        Dim intMinutesRet As Integer

        ' Found the same way as in GetHourPartFromHoursMinutesInteger, so both halves split the
        ' same text.
        Dim DecimalSeparator As String

60:     DecimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

70:     If DecimalSeparator = "" Then DecimalSeparator = "."

80:     HoursNumeric = FormatNumber((intMinutes / 60), 2)

90:     Dim lngDecimal As Integer = InStr(HoursNumeric, DecimalSeparator)

100:    If lngDecimal > 0 Then
110:        strMinutes = Right(HoursNumeric, Len(HoursNumeric) - lngDecimal + 1)
120:    Else
130:        strMinutes = "0"
140:    End If

150:    intMinutesRet = CDbl(strMinutes) * 60

160:    Return intMinutesRet

170:    Exit Function
' An error returns the Integer default of zero.
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "CaseForm.GetMinutesPartFromHoursMinutesInteger")
    End Function
End Module
