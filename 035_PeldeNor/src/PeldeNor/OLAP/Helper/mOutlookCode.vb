' Shared helper module for an Outlook add-in that works against the Outlook object model. It keeps
' module-wide state: the Application and MAPI namespace references, the parsed major version, and
' two flags that other members read. With Option Strict Off, calls on Object values are late-bound
' and resolved at run time, so a missing member fails only when the call runs. OutlookVersion2
' should run before ExchangeConnectionAvailable and ClickSendReceiveButtonInOutlook, because both
' branch on intOutlookVersion and treat its initial zero as an old version; subKillOutlookObjects
' drops the shared references at the end. Most members either report failures through
' subGlobalErrorHandler or swallow them with On Error Resume Next, so callers get Nothing, False
' or a default value instead of an exception.
Option Strict Off
Option Explicit On
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace PeldeNor.OLAP.Helper
''' <summary>
''' A Module's members are shared, so every field below is one process-wide value seen by every
''' caller of these helpers.
''' </summary>
Public Module mOutlookCode


    Public Const RECURRINGINST As String = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"
    ''' <summary>
    ''' The longer message-class constant above is this prefix followed by a bracketed identifier,
    ''' so a prefix comparison against this value also matches the longer form.
    ''' </summary>
    Public Const RECURRINGINST2 As String = "IPM.OLE.CLASS"
    Public Const DASL As String = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}"
    ''' <summary>
    ''' The literal """" is a one-character string holding a double quote, so this value is the DASL
    ''' schema text with a leading quote character prepended.
    ''' </summary>
    Public Const DASL_SQL_tag As String = """" & DASL
    Public Const CONST_CHECK_PERMISSION As String = "Not adequate permission over the folder/items!"

    Public Const CONST_OUTLOOK2003_NEEDED As String = "Outlook 2003 or later required to use this application!"

    ''' <summary>
    ''' Shared Application reference that the window, selection, session and send/receive helpers
    ''' all dereference; it must be assigned before they are called, and subKillOutlookObjects sets
    ''' it back to Nothing.
    ''' </summary>
    Public oua As Outlook.Application = Nothing
    ''' <summary>
    ''' Can be Nothing; ExchangeConnectionAvailable fills it from oua.GetNamespace("MAPI") on
    ''' demand, while IsOutlookConnectedToExchange treats Nothing as connected.
    ''' </summary>
    Public ounCurrNameSpace As Outlook.NameSpace = Nothing
    Public strCurrentUserName As String = ""
    Public strCurrentUserEmail As String = ""
    ''' <summary>
    ''' Gate for ClickSendReceiveButtonInOutlook: zero makes that method do nothing, and any nonzero
    ''' value lets it act.
    ''' </summary>
    Public intHackSendReceivedButton As Integer = 0
    ''' <summary>
    ''' Within this module only OutlookVersion2 writes this flag, setting it True when the parsed
    ''' major version is 14 or higher.
    ''' </summary>
    Public HideCommandBars As Boolean = False
    Public oufCurrentFolder As Object

    'Current Active Outlook version
    Public intOutlookVersion As Integer = 0

    ''' <summary>
    ''' Reports False only when the namespace exists and its ExchangeConnectionMode is one of the
    ''' four offline or disconnected modes listed below; any other mode keeps True, and a Nothing
    ''' namespace skips the check and also returns True.
    ''' </summary>
    Public Function IsOutlookConnectedToExchange() As Boolean

10:
        Dim blnReturn As Boolean = True
20:
        On Error GoTo ErrorHandler
30:
        If ounCurrNameSpace IsNot Nothing Then
40:
            ' Modes not named in this Case, such as the online or no-Exchange modes, fall through
            ' and leave blnReturn at True.
            Select Case ounCurrNameSpace.ExchangeConnectionMode
                Case Outlook.OlExchangeConnectionMode.olOffline, Outlook.OlExchangeConnectionMode.olCachedOffline, Outlook.OlExchangeConnectionMode.olDisconnected, Outlook.OlExchangeConnectionMode.olCachedDisconnected
50:
                    blnReturn = False
60:
            End Select
        End If

70:
        ' The function result is only assigned here, so if reading ExchangeConnectionMode raised,
        ' control jumps past this line and the caller receives the Boolean default of False.
        IsOutlookConnectedToExchange = blnReturn
80:
        Exit Function

ErrorHandler:
90:
        subGlobalErrorHandler(Err, Erl, "IsOutlookConnectedToExchange", "")

    End Function

    ' Returns FALSE if the active window is an Inspector or there is no active window
    ' Returns TRUE in all other cases
    Public Function IsExplorerWindow() As Boolean

10:
20:
30:
        ' With errors suppressed, a Nothing oua or a failing ActiveWindow call leaves obWindow as
        ' Nothing, and the function then returns its default of False.
        On Error Resume Next

        'Must be a window to be valid
40:
        Dim obWindow As Object = oua.ActiveWindow()
50:
        If obWindow IsNot Nothing Then
            'VBA object types have a type name
60:
            Select Case Trim(TypeName(obWindow))
                Case "ExplorerClass"
70:
                    'If an Explorer is active, return TRUE
80:
                    IsExplorerWindow = True
90:
                Case "Inspector"
100:
                    IsExplorerWindow = False
110:
                Case Else
120:
                    IsExplorerWindow = True
130:
            End Select
140:
        End If

150:
        ' The error is cleared so that a suppressed failure here does not linger in the shared Err
        ' object for the caller to see.
        Err.Clear()
160:
        obWindow = Nothing

    End Function


    ' Returns: The current selected Outlook item
    ' Arguments: None
    Public Function GetCurrentSelectedOutlookItem() As Object

10:
        ' Stays Nothing unless one of the branches below finds an item, so Nothing is the result
        ' for an empty selection or any swallowed failure.
        Dim varReturn As Object = Nothing
20:
        On Error Resume Next

30:
        ' IsExplorerWindow returns False when there is no active window at all, so that case also
        ' takes the inspector branch, where a missing inspector raises an error that is swallowed
        ' and the result stays Nothing.
        If IsExplorerWindow() Then
40:
            If oua.ActiveExplorer Is Nothing Then
                GetCurrentSelectedOutlookItem = Nothing
                Exit Function
            End If

50:
            On Error Resume Next

60:
            ' Selection is 1-based; only the first selected item is returned even when several are
            ' selected, and an empty selection leaves the result as Nothing.
            If oua.ActiveExplorer.Selection.Count > 0 Then
70:
                varReturn = oua.ActiveExplorer.Selection.Item(1)
80:
            End If
90:
        Else
100:
            On Error Resume Next

110:
            varReturn = oua.ActiveInspector.CurrentItem

120:
        End If

        ' Clear out error. 7/28/98
130:
        ' Clearing here discards any error raised by ActiveExplorer or ActiveInspector so it does
        ' not leak to the caller.
        Err.Clear()
140:
        GetCurrentSelectedOutlookItem = varReturn
150:
        Exit Function
    End Function


    ''' <summary>
    ''' Returns True unless a disconnected mode is found, in which case the user is told and False
    ''' is returned; the initial True is also what the caller receives if an error sends control to
    ''' the handler.
    ''' </summary>
    Public Function ExchangeConnectionAvailable() As Boolean
10:
        On Error GoTo ErrorHandler

20:
        ExchangeConnectionAvailable = True
30:
        ' Major versions of 10 or less skip the check entirely; since intOutlookVersion starts at
        ' zero, calling this before OutlookVersion2 also skips it and returns True.
        If intOutlookVersion <= 10 Then
            Exit Function

        End If

40:
        Dim strErrorMsg As String = ""
50:
        If ounCurrNameSpace Is Nothing Then
60:
            ' Fills the shared namespace field as a side effect, so later calls to
            ' IsOutlookConnectedToExchange see a non-Nothing value.
            ounCurrNameSpace = oua.GetNamespace("MAPI")

70:
        End If

80:
        If ounCurrNameSpace IsNot Nothing Then
90:
            ' Uses the same four modes as IsOutlookConnectedToExchange; only these produce the
            ' warning text.
            Select Case ounCurrNameSpace.ExchangeConnectionMode
                Case Outlook.OlExchangeConnectionMode.olOffline, Outlook.OlExchangeConnectionMode.olCachedOffline, Outlook.OlExchangeConnectionMode.olDisconnected, Outlook.OlExchangeConnectionMode.olCachedDisconnected
100:
                    strErrorMsg = "You are not connected to the Exchange Server, please make sure you are working online" & vbNewLine &
                        "Check lower right hand corner of Outlook for your connection status" & vbNewLine & vbNewLine &
                        "OLAP Statistics for Outlook add-in will shutdown now. It will be active in the next Outlook restart"

110:
            End Select
        End If

120:
        If strErrorMsg <> "" Then
130:
            ' The message says the add-in will shut down, but this method only displays it and
            ' returns False; any shutdown is up to the caller acting on that result.
            subSendMessage(strErrorMsg)
140:
            ExchangeConnectionAvailable = False

150:
        End If
160:
        Exit Function
ErrorHandler:
170:
        subGlobalErrorHandler(Err, Erl(), "Main.CheckExchangeConnection", "")
    End Function

    ''' <summary>
    ''' Parameters have no declared type, so they are Object and every call on them is late-bound;
    ''' the result has no As clause either, so a Boolean comes back boxed in an Object.
    ''' </summary>
    Public Function fncSetDefaultFolderMsgClass(ByVal oufCurrFolder, ByVal strMSGCLASSS, ByVal strFormName)
10:
        'http://support.microsoft.com/default.aspx?scid=976
20:
        'http://support.microsoft.com/default.aspx?scid=kb;en-us;196643
30:
        ' Returns true if the property is successfully set
40:
        Dim olSess As Object
        Dim fldSF As Object
        Dim PR_CONTAINER_CLASS As Object
        Dim ipr As Object
50:
        ' Every step below runs with errors suppressed, so a failure does not stop the sequence
        ' and is detected only by the Err check near the end.
        On Error Resume Next

60:
        ' The session is created through the Application's CreateObject and logged on with empty
        ' name and password arguments before any folder can be opened.
        olSess = oua.CreateObject("MAPI.Session")
70:
        olSess.Logon("", "", False, False)

80:
        ' A nonzero Err here means creating the session or logging on failed, and the folder
        ' update is skipped.
        If Err.Number = 0 Then
90:
            ' The Outlook folder passed in is reopened inside this session by its EntryID and
            ' StoreID, so it must be a saved folder that exposes both properties.
            fldSF = olSess.GetFolder(oufCurrFolder.EntryID, oufCurrFolder.StoreID)
100:
            PR_CONTAINER_CLASS = fldSF.Fields

            'Message class of the default form.
110:
            ipr = PR_CONTAINER_CLASS.Add(&H36E5001E, strMSGCLASSS)

            'Display name of the default form.
120:
            ipr = PR_CONTAINER_CLASS.Add(&H36E6001E, strFormName)
130:
            ' Update commits the two added fields; without it nothing added above would be written
            ' to the folder.
            fldSF.Update(True, True)
140:
        End If

150:
        PR_CONTAINER_CLASS = Nothing
160:
        ipr = Nothing
170:
        fldSF = Nothing
180:
        olSess = Nothing

190:
        ' Err keeps the last error raised anywhere above, because nothing between the steps clears
        ' it, so any single failure yields False; clearing it afterwards stops that error reaching
        ' the caller.
        If Err.Number <> 0 Then
200:
            fncSetDefaultFolderMsgClass = False
210:
            Err.Clear()
220:
        Else
230:
            fncSetDefaultFolderMsgClass = True
240:
        End If
250:
        fldSF = Nothing
260:
        PR_CONTAINER_CLASS = Nothing
270:
        ipr = Nothing
280:
        ipr = Nothing

    End Function


    ' Closes any global objects that have been used by the system
    Public Sub subKillOutlookObjects()
10:
        ' Only the module references are dropped, with no ReleaseCOM call; after this, any helper
        ' that dereferences oua fails or returns Nothing until oua is assigned again.
        On Error Resume Next

30:
        ounCurrNameSpace = Nothing
40:
        oua = Nothing
        'Clean the errors silently
50:
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Parses the given application's Version string into the shared intOutlookVersion and sets
    ''' HideCommandBars from it, so it must run before the members that branch on the version.
    ''' </summary>
    Public Function OutlookVersion2(ByVal ouaTemp As Object) As Integer

10:
        On Error Resume Next

20:
        ' If Version cannot be read or parsed, the error is swallowed, the assignment is skipped,
        ' and intOutlookVersion keeps its previous value, which the comparison below then uses.
        intOutlookVersion = fncGetVersion(ouaTemp.Version)

30:
        ' For example, a version string beginning "14." yields 14 and sets HideCommandBars True,
        ' while a major version of 10 sets it False.
        If intOutlookVersion >= 14 Then
40:
            HideCommandBars = True

50:
        Else
60:
            HideCommandBars = False

70:
        End If
80:
        Return intOutlookVersion

    End Function

    ''' <summary>
    ''' Returns the integer before the first dot; for "14.0.1", InStr gives 3, Left keeps 2
    ''' characters, and CInt("14") gives 14. The input must contain a dot, since with none InStr
    ''' gives 0 and Left is asked for -1 characters, which raises.
    ''' </summary>
    Private Function fncGetVersion(ByVal strVersion As String) As Integer
        Dim intCount As Integer
        intCount = InStr(1, strVersion, ".")
        strVersion = Left(strVersion, intCount - 1)
        fncGetVersion = CInt(strVersion)
    End Function

    ' Returns: The color name based on the color
    ' Arguments: The numeric color index value
    Public Function GetOutlookCategoryColorName(ByVal ColorIndex As Integer) As String

        ' Supply names for the category colors.
10:
        Dim strName As String = ""
20:
        On Error GoTo ErrorHandler

30:
        ' Maps each OlCategoryColor member to a display name; an index that matches no case leaves
        ' strName empty, and both olCategoryColorNone and -1 map to the no-color text.
        Select Case ColorIndex
            Case Outlook.OlCategoryColor.olCategoryColorRed
40:
                strName = "Red"
50:
            Case Outlook.OlCategoryColor.olCategoryColorOrange
60:
                strName = "Orange"
70:
            Case Outlook.OlCategoryColor.olCategoryColorPeach
80:
                strName = "Peach"
90:
            Case Outlook.OlCategoryColor.olCategoryColorYellow
100:
                strName = "Yellow"
110:
            Case Outlook.OlCategoryColor.olCategoryColorGreen
120:
                strName = "Green"
130:
            Case Outlook.OlCategoryColor.olCategoryColorTeal
140:
                strName = "Teal"
150:
            Case Outlook.OlCategoryColor.olCategoryColorOlive
160:
                strName = "Olive"
170:
            Case Outlook.OlCategoryColor.olCategoryColorBlue
180:
                strName = "Blue"
190:
            Case Outlook.OlCategoryColor.olCategoryColorPurple
200:
                strName = "Purple"
210:
            Case Outlook.OlCategoryColor.olCategoryColorMaroon
220:
                strName = "Maroon"
230:
            Case Outlook.OlCategoryColor.olCategoryColorSteel
240:
                strName = "Steel"
250:
            Case Outlook.OlCategoryColor.olCategoryColorDarkSteel
260:
                strName = "Dark Steel"
270:
            Case Outlook.OlCategoryColor.olCategoryColorGray
280:
                strName = "Gray"
290:
            Case Outlook.OlCategoryColor.olCategoryColorDarkGray
300:
                strName = "Dark Gray"
310:
            Case Outlook.OlCategoryColor.olCategoryColorBlack
320:
                strName = "Black"
330:
            Case Outlook.OlCategoryColor.olCategoryColorDarkRed
340:
                strName = "Dark Red"
350:
            Case Outlook.OlCategoryColor.olCategoryColorDarkOrange
360:
                strName = "Dark Orange"
370:
            Case Outlook.OlCategoryColor.olCategoryColorDarkPeach
380:
                strName = "Dark Peach"
390:
            Case Outlook.OlCategoryColor.olCategoryColorDarkYellow
400:
                strName = "Dark Yellow"
410:
            Case Outlook.OlCategoryColor.olCategoryColorDarkGreen
420:
                strName = "Dark Green"
430:
            Case Outlook.OlCategoryColor.olCategoryColorDarkTeal
440:
                strName = "Dark Teal"
450:
            Case Outlook.OlCategoryColor.olCategoryColorDarkOlive
460:
                strName = "Dark Olive"
470:
            Case Outlook.OlCategoryColor.olCategoryColorDarkBlue
480:
                strName = "Dark Blue"
490:
            Case Outlook.OlCategoryColor.olCategoryColorDarkPurple
500:
                strName = "Dark Purple"
510:
            Case Outlook.OlCategoryColor.olCategoryColorDarkMaroon
520:
                strName = "Dark Maroon"
530:
            Case Outlook.OlCategoryColor.olCategoryColorNone, -1
540:
                strName = "No color assigned."
550:
        End Select

560:
        GetOutlookCategoryColorName = strName
570:
        Exit Function

ErrorHandler:
580:
        subGlobalErrorHandler(Err, Erl(), "GetOutlookCategoryColorName", "")
    End Function

    ''' <summary>
    ''' Returns a System.Drawing.Color for a category color index, with indices 0 to 25 handled and
    ''' -1 sharing index 0's color; any other value leaves returnColor at the Color structure's
    ''' default value.
    ''' </summary>
    Public Function GetOleColorFromColorIndex(ByVal intColorIndex As Integer) As System.Drawing.Color
        ' Returns a .Net Color Type that can be used on .net win and web forms

10:
        On Error GoTo ErrorHandler
20:
        Dim returnColor As System.Drawing.Color

30:
        Select Case intColorIndex

            Case 0, -1
                ' Each constant is an OLE color integer, which ColorTranslator.FromOle reads in
                ' OLE_COLOR byte order rather than as ARGB, so the values cannot be pasted as RGB
                ' hex.
                returnColor = System.Drawing.ColorTranslator.FromOle(&HE5CEC3)
40:
            Case 1
                returnColor = System.Drawing.ColorTranslator.FromOle(&H6A63E4)
50:
            Case 2
                returnColor = System.Drawing.ColorTranslator.FromOle(&H5494F4)
60:
            Case 3
                returnColor = System.Drawing.ColorTranslator.FromOle(&H4CCAFF)
70:
            Case 4
                returnColor = System.Drawing.ColorTranslator.FromOle(&H54F9FF)
80:
            Case 5
                returnColor = System.Drawing.ColorTranslator.FromOle(&H7AD183)
90:
            Case 6
                returnColor = System.Drawing.ColorTranslator.FromOle(&HB5D27B)
100:
            Case 7
                returnColor = System.Drawing.ColorTranslator.FromOle(&H8AC1B0)
110:
            Case 8
                returnColor = System.Drawing.ColorTranslator.FromOle(&HD99B72)
120:
            Case 9
                returnColor = System.Drawing.ColorTranslator.FromOle(&HD17892)
130:
            Case 10
                returnColor = System.Drawing.ColorTranslator.FromOle(&HA282C3)
140:
            Case 11
                returnColor = System.Drawing.ColorTranslator.FromOle(&HDDCCC4)
150:
            Case 12
                returnColor = System.Drawing.ColorTranslator.FromOle(&H755647)
160:
            Case 13
                returnColor = System.Drawing.ColorTranslator.FromOle(&HA5A5A5)
170:
            Case 14
                returnColor = System.Drawing.ColorTranslator.FromOle(&H4F4F4F)
180:
            Case 15
                returnColor = System.Drawing.ColorTranslator.FromOle(&H0)
190:
            Case 16
                returnColor = System.Drawing.ColorTranslator.FromOle(&H241DA8)
200:
            Case 17
                returnColor = System.Drawing.ColorTranslator.FromOle(&HD4DAC)
210:
            Case 18
                returnColor = System.Drawing.ColorTranslator.FromOle(&H178A8)
220:
            Case 19
                returnColor = System.Drawing.ColorTranslator.FromOle(&H19195)
230:
            Case 20
                returnColor = System.Drawing.ColorTranslator.FromOle(&H2A7634)
240:
            Case 21
                returnColor = System.Drawing.ColorTranslator.FromOle(&H61792D)
250:
            Case 22
                returnColor = System.Drawing.ColorTranslator.FromOle(&H38695C)
260:
            Case 23
                returnColor = System.Drawing.ColorTranslator.FromOle(&H8E502A)
270:
            Case 24
                returnColor = System.Drawing.ColorTranslator.FromOle(&H8D314E)
280:
            Case 25
                returnColor = System.Drawing.ColorTranslator.FromOle(&H5D3680)
290:
        End Select

        GetOleColorFromColorIndex = returnColor
300:
        Exit Function

ErrorHandler:
310:
        subGlobalErrorHandler(Err, Erl(), "GetOleColorFromColorIndex", "")

    End Function
    ''' <summary>
    ''' Dispatches on the lowercased field name, so "BusyStatus" and "busystatus" both reach
    ''' GetBusyStatus; for example ("BusyStatus", 2) returns "Busy". An unknown field returns the
    ''' number itself as text.
    ''' </summary>
    Public Function GetEnumString(ByVal strField As String, ByVal intValue As Long) As String
        Dim strReturn As String = ""
        Select Case LCase(strField)
            Case "importance"
                strReturn = GetImportance(intValue)
            Case "flagstatus"
                strReturn = GetFlagStatus(intValue)
            Case "flagicon"
                strReturn = GetFlagIcon(intValue)
            Case "sensitivity"
                strReturn = GetSensitivity(intValue)
            Case "bodyformat"
                strReturn = GetBodyFormat(intValue)
            Case "busystatus"
                strReturn = GetBusyStatus(intValue)
            Case "downloadstate"
                strReturn = GetDownloadState(intValue)
            ' The generic name "status" is routed to task-status wording, so any caller passing a
            ' field called Status gets task labels.
            Case "status"
                strReturn = GetTaskStatus(intValue)
            Case "meetingstatus"
                strReturn = GetMeetingStatus(intValue)
            Case "netmeetingtype"
                strReturn = GetNetMeetingType(intValue)
            Case "gender"
                strReturn = GetContactGender(intValue)
            Case "selectedmailingaddress"
                strReturn = GetContactSelectedMailingAddress(intValue)
            Case "delegationstate"
                strReturn = GetDelegationState(intValue)
            Case "ownership"
                strReturn = GetOwnership(intValue)
            Case "responsestatus"
                strReturn = GetResponseStatus(intValue)
            Case "recurrencestate"
                strReturn = GetRecurrenceState(intValue)
            Case Else
                ' Option Strict Off allows this implicit Long-to-String conversion, so 7 becomes
                ' "7".
                strReturn = intValue

        End Select
        Return strReturn
    End Function

    ''' <summary>
    ''' Only zero maps to "False"; any other value, including -1 or 2, maps to "True".
    ''' </summary>
    Public Function GetBoolean(ByVal intValue As Long) As String
        Select Case intValue
            Case 0
                Return "False"
            Case Else
                Return "True"

        End Select
    End Function


    ''' <summary>
    ''' Each enum helper below has a catch-all that maps every unmatched value to one default label;
    ''' here 0, negatives and any value above 2 all read as "Low".
    ''' </summary>
    Public Function GetImportance(ByVal intValue As Long) As String

        Select Case intValue
            Case 1
                'olImportanceNormal
                Return "Normal"

            Case 2
                'olImportanceHigh
                Return "High"

            Case Else
                'olImportanceLow or 0
                Return "Low"

        End Select
    End Function


    ''' <summary>
    ''' Only 1 and 2 are named; 0 and any out-of-range value read as "None".
    ''' </summary>
    Public Function GetFlagStatus(ByVal intValue As Long) As String

        Select Case intValue
            Case 1
                'olFlagComplete
                Return "Complete"

            Case 2
                'olFlagMarked
                Return "Marked"

            Case Else
                '    olNoFlag = 0
                Return "None"

        End Select

    End Function

    ''' <summary>
    ''' Values 1 through 6 name a flag color; anything else, including 0 and 7, reads as "None".
    ''' </summary>
    Public Function GetFlagIcon(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olPurpleFlagIcon
                Return "Purple"

            Case 2 'olOrangeFlagIcon
                Return "Orange"

            Case 3 'olGreenFlagIcon
                Return "Green"

            Case 4 'olYellowFlagIcon
                Return "Yellow"

            Case 5 'olBlueFlagIcon
                Return "Blue"

            Case 6 'olRedFlagIcon
                Return "Red"

            Case Else '0 'olNoFlagIcon
                Return "None"

        End Select
    End Function
    ''' <summary>
    ''' Values 1 to 3 are named; 0 and any other value read as "Normal".
    ''' </summary>
    Public Function GetSensitivity(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olPersonal
                Return "Personal"

            Case 2 'olPrivate
                Return "Private"

            Case 3 'olConfidential
                Return "Confidential"

            Case Else '0 'olNormal
                Return "Normal"

        End Select
    End Function

    ''' <summary>
    ''' Values 1 to 3 are named; 0 and any other value read as "Unspecified".
    ''' </summary>
    Public Function GetBodyFormat(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olFormatPlain
                Return "Plain"

            Case 2 'olFormatHTML
                Return "HTML"

            Case 3 'olFormatRichText
                Return "Rich Text"

            Case Else ' 0 'olFormatUnspecified
                Return "Unspecified"

        End Select
    End Function

    ''' <summary>
    ''' For example, 3 gives "Out of Office"; 0 and any value outside 1 to 3 read as "Free".
    ''' </summary>
    Public Function GetBusyStatus(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olTentative
                Return "Tentative"

            Case 2 'olBusy
                Return "Busy"

            Case 3 'olOutOfOffice
                Return "Out of Office"

            Case Else ' 0 'olFree
                Return "Free"

        End Select
    End Function

    ''' <summary>
    ''' Only 1 is treated as a full item; every other value, including 0 and negatives, reads as
    ''' "Header Only".
    ''' </summary>
    Public Function GetDownloadState(ByVal intValue As Long) As String
        Select Case intValue
            Case 1
                'olFullItem
                Return "Full Item"

            Case Else 'olHeaderOnly
                Return "Header Only"

        End Select

    End Function

    Public Function GetTaskStatus(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olTaskInProgress
                Return "In Progress"

            Case 2 'olTaskComplete
                Return "Completed"

            Case 3 'olTaskWaiting
                Return "Waiting"

            Case 4 'olTaskDeferred
                Return "Deferred"

            Case Else '0 'olTaskNotStarted
                Return "Not Started"

        End Select

    End Function


    ''' <summary>
    ''' Only the odd values 1, 3 and 5 are named; 0 and any other value, such as 4, read as
    ''' "Non-Meeting".
    ''' </summary>
    Public Function GetMeetingStatus(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 ' olMeeting
                Return "Meeting"

            Case 3 'olMeetingReceived
                Return "Received"

            Case 5 'olMeetingCanceled
                Return "Canceled"

            Case Else
                'olNonMeeting
                Return "Non-Meeting"

        End Select

    End Function


    ''' <summary>
    ''' Values 1 and 2 are named; 0 and everything else read as "Net Meeting".
    ''' </summary>
    Public Function GetNetMeetingType(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olNetShow
                'Net Show
                Return "Net Show"

            Case 2 'olExchangeConferencing
                'Exchange Conferencing
                Return "Exchange Conferencing"

            Case Else ' 0 'olNetMeeting
                'Net Meeting
                Return "Net Meeting"

        End Select

    End Function

    ''' <summary>
    ''' Values 1 and 2 are named; 0 and everything else read as "Unspecified".
    ''' </summary>
    Public Function GetContactGender(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olFemale
                'Female
                Return "Female"

            Case 2 'olMale
                'Male
                Return "Male"

            Case Else '0 'olUnspecified
                'Unspecified
                Return "Unspecified"

        End Select
    End Function

    ''' <summary>
    ''' Values 1 to 3 are named; 0 and everything else read as "None".
    ''' </summary>
    Public Function GetContactSelectedMailingAddress(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olHome
                Return "Home"

            Case 2 'olBusiness
                Return "Business"

            Case 3 'olOther
                Return "Other"

            Case Else '0 'olNone
                Return "None"

        End Select
    End Function

    ''' <summary>
    ''' Values 1 to 3 are named; 0 and everything else read as "Not Delegated".
    ''' </summary>
    Public Function GetDelegationState(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 ' olDelegationUnknown
                Return "Delegation Unknown"

            Case 2 ' olDelegationAccepted
                Return "Delegation Accepted"

            Case 3 ' olDelegationDeclined
                Return "Delegation Declined"

            Case Else '0 'olNoDelegation
                Return "Not Delegated"

        End Select
    End Function

    ''' <summary>
    ''' Values 1 and 2 are named; 0 and everything else read as "New Task".
    ''' </summary>
    Public Function GetOwnership(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olDelegatedTask
                'Delegated
                Return "Delegated Task"

            Case 2 'olOwnTask
                'OwnTask
                Return "Own Task"

            Case Else ' 0 'olNewTask
                'New Task
                Return "New Task"

        End Select
    End Function

    ''' <summary>
    ''' Values 1 to 5 are named; 0 and anything out of range read as "None".
    ''' </summary>
    Public Function GetResponseStatus(ByVal intValue As Long) As String

        Select Case intValue
            Case 1 'olResponseOrganized
                Return "Organized"

            Case 2
                'olResponseTentative
                Return "Tentative"

            Case 3 'olResponseAccepted
                Return "Accepted"

            Case 4 'olResponseDeclined
                Return "Declined"

            Case 5 'olResponseNotResponded
                Return "Not Responded"

            Case Else ' 0 'olResponseNone
                Return "None"

        End Select
    End Function

    ''' <summary>
    ''' Unlike the other helpers, 0 has its own label here, so the catch-all "None" is reached only
    ''' for negatives or values above 3.
    ''' </summary>
    Public Function GetRecurrenceState(ByVal intValue As Long) As String
        Select Case intValue
            Case 2
                'olApptOccurrence
                Return "Appointment Occurrence"

            Case 1
                'olApptMaster
                Return "Appointment Master "

            Case 3
                'olApptException
                Return "Appointment Exception"

            Case 0
                'olApptNotRecurring 0
                Return "Appointment Not Recurring"

            Case Else
                Return "None"
        End Select

    End Function


    ' Returns: Nothing
    ' Arguments: frmWindow to show
    ' Purpose: Compatibility function to show modal forms independent of version of OOM
    Public Sub ShowFormModal(ByVal frmWindow)
10:
        ' frmWindow is untyped, so ShowDialog is late-bound; the dialog result is discarded, and
        ' an object without ShowDialog fails silently.
        On Error Resume Next

20:
        frmWindow.ShowDialog()

30:
        Err.Clear()
    End Sub


    ''' <summary>
    ''' Returns True only for a recurring AppointmentItem whose RecurrenceState is anything other
    ''' than olApptMaster, that is an occurrence or an exception; every other input, and any error,
    ''' leaves the default False.
    ''' </summary>
    Public Function IsRecurrenceAppointmentOccurence(ByVal objItem As Object) As Boolean
10:
        On Error GoTo ErrorHandler
20:
        If objItem IsNot Nothing Then
30:
            ' The type test comes first so that the late-bound IsRecurring and RecurrenceState
            ' reads are made only on appointment items.
            If TypeOf objItem Is Outlook.AppointmentItem Then
40:
                If objItem.IsRecurring = True Then
50:
                    If objItem.RecurrenceState <> Outlook.OlRecurrenceState.olApptMaster Then
60:
                        IsRecurrenceAppointmentOccurence = True
70:
                    End If
80:
                End If
90:
            End If
100:
        End If

110:
        Exit Function

ErrorHandler:
120:
        subGlobalErrorHandler(Err, Erl(), "IsRecurrenceAppointmentOccurence", "")

    End Function

    ''' <summary>
    ''' A master is returned as it is; for any other recurring item the occurrence at the item's own
    ''' Start time is fetched again from the recurrence pattern, and a non-recurring or Nothing
    ''' input returns Nothing.
    ''' </summary>
    Public Function GetRecurrenceAppointment(ByVal objRecurringAppointment As Outlook.AppointmentItem) As Object

10:
        On Error GoTo ErrorHandler
20:
30:
40:
        If objRecurringAppointment IsNot Nothing Then
50:
            If objRecurringAppointment.IsRecurring Then

60:
                If objRecurringAppointment.RecurrenceState = Outlook.OlRecurrenceState.olApptMaster Then
70:
                    GetRecurrenceAppointment = objRecurringAppointment
80:
                Else

                    Dim orpItem As Outlook.RecurrencePattern
90:
                    orpItem = objRecurringAppointment.GetRecurrencePattern

100:
                    ' The lookup is keyed by the exact Start date-time of the item passed in; if
                    ' it raises, the handler runs and the function returns Nothing.
                    Dim obj As Object = orpItem.GetOccurrence(objRecurringAppointment.Start)
110:
                    If obj IsNot Nothing Then
120:
                        GetRecurrenceAppointment = obj
130:
                    End If
140:
                    ' Only the local references are cleared; the object already assigned to the
                    ' function result is still returned.
                    orpItem = Nothing
150:
                    obj = Nothing
160:
                End If

170:
            End If
180:
        End If
190:
        Exit Function

ErrorHandler:
200:
        subGlobalErrorHandler(Err, Erl(), "GetRecurrenceAppointment", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Unlike GetRecurrenceAppointment there is no master check, so the caller chooses the
    ''' occurrence by dtStart; a non-recurring item returns Nothing.
    ''' </summary>
    Public Function GetOccurenceAppointmentOnly(ByVal objRecurringAppointment As Outlook.AppointmentItem, ByVal dtStart As DateTime) As Outlook.AppointmentItem

10:
        On Error GoTo ErrorHandler
20:
30:
        'NOTE: Pass in the Global Appointment item
40:
        If objRecurringAppointment IsNot Nothing Then

50:
            If objRecurringAppointment.IsRecurring Then
                Dim orpItem As Outlook.RecurrencePattern
60:
                orpItem = objRecurringAppointment.GetRecurrencePattern
                Dim obj As Outlook.AppointmentItem
70:
                ' GetOccurrence is looked up by the exact start time, so dtStart has to match an
                ' occurrence's start, not just its date; a failed lookup goes to the handler and
                ' the result stays Nothing.
                obj = orpItem.GetOccurrence(dtStart)

80:
                If obj IsNot Nothing Then
90:
                    GetOccurenceAppointmentOnly = obj

100:
                End If

110:
                orpItem = Nothing
120:
                obj = Nothing
130:
            End If
140:
        End If

150:
        Exit Function

ErrorHandler:
160:
        subGlobalErrorHandler(Err, Erl(), "GetOccurenceAppointmentOnly", "")

    End Function

    ' Returns: NULL string if no path is available for the active explorer
    ' Arguments: None
    Public Function GetOutlookFolderPathFromActiveWindow() As String
        ' Last Updated 12/4/07

10:
        ' Suppress errors here because "CurrentFolder" isn't appropriate for all Outlook items.
20:
        On Error Resume Next

        Dim varReturn As Object
30:
        ' This branch uses the exact "Inspector" type-name test; with no window at all it takes
        ' the explorer branch, where a missing explorer raises an error that is swallowed and
        ' leaves varReturn Nothing.
        If IsActiveWindowOfInspector() Then
40:
            ' The inspector's item is resolved to its parent folder through
            ' GetParentOutlookFolderFromItem, which returns Nothing when the parent is not a
            ' folder.
            varReturn = GetParentOutlookFolderFromItem(oua.ActiveInspector.CurrentItem)
50:
        Else
60:
            varReturn = oua.ActiveExplorer.CurrentFolder
70:
        End If

80:
        If varReturn IsNot Nothing Then
90:
            ' FolderPath is read late-bound; when varReturn is Nothing the function result is
            ' never assigned and stays Nothing.
            GetOutlookFolderPathFromActiveWindow = varReturn.FolderPath

100:
        End If

110:
        Err.Clear()
    End Function
    ' Returns: Boolean
    ' Arguments: None
    ' Purpose: If the Active Window is an inspector
    Public Function IsActiveWindowOfInspector() As Boolean

10:
20:
30:
        On Error Resume Next

40:
        ' The error is cleared right after this call, so a Nothing oua or a missing window simply
        ' leaves varTest Nothing and the result False.
        Dim varTest As Object = oua.ActiveWindow()

50:
        Err.Clear()

60:
        On Error Resume Next

70:
        If varTest IsNot Nothing Then
80:
            Dim strType As String = TypeName(varTest)

90:
            ' Only the exact type name "Inspector" counts; every other window type, like the
            ' no-window case, leaves the default False.
            If strType = "Inspector" Then
100:
                IsActiveWindowOfInspector = True
110:
            End If
120:
        End If

130:
        Err.Clear()
140:
        varTest = Nothing
150:
        Exit Function
    End Function


    ''' <summary>
    ''' Treats the store ID as hexadecimal text, turns each two-digit pair into one character, drops
    ''' null characters, and returns the text from the character before the first ":\" to the end;
    ''' with no ":\" the result stays Nothing.
    ''' </summary>
    Public Function GetPathFromStoreID(ByVal sStoreID As String) As String

        ' 'get the folder path on a store ID
10:
        On Error Resume Next

20:
        Dim lLoop As Long
30:
        Dim lPos As Long
40:
        Dim sTemp As String = ""

50:
        For lLoop = 1 To Len(sStoreID) Step 2

60:
            ' Each pair, for example "4A", is parsed as &h4A and passed to Chr; an odd-length ID
            ' leaves a final single digit, and any pair that is not valid hex fails silently and
            ' adds nothing.
            sTemp = sTemp & Chr(CInt("&h" & Mid(sStoreID, lLoop, 2)))
70:
        Next

80:
        ' Null characters are removed before searching, so the position found is counted in the
        ' compacted text.
        sTemp = Replace(sTemp, vbNullChar, Nothing)
90:
        lPos = InStr(sTemp, ":\")

100:
        If lPos Then

110:
            ' Keeps the character just before the colon onward; with a 30-character sTemp and ":\"
            ' at position 12, Len - (12 - 2) = 20, and the last 20 characters start at position
            ' 11.
            GetPathFromStoreID = Right(sTemp, Len(sTemp) - (lPos - 2))

120:
        End If

    End Function

    ''' <summary>
    ''' With blnOptionSelection True and an explorer active, the whole Selection collection is
    ''' returned instead of a single item, so callers must know which shape they asked for; from an
    ''' inspector the current item is always returned.
    ''' </summary>
    Public Function GetSelectedOutlookItem(Optional ByVal blnOptionSelection As Boolean = False) As Object
10:
20:
30:
        On Error Resume Next

40:
        ' TypeName of a Nothing window is "Nothing" and a failing call leaves strType empty, so
        ' both cases take the explorer branch, where a further failure leaves the result Nothing.
        Dim strType As String = TypeName(oua.ActiveWindow)
50:
        Err.Clear()

        Dim varReturn As Object
60:
        If strType = "Inspector" Then

70:
            On Error Resume Next
80:
            varReturn = oua.ActiveInspector.CurrentItem
90:
            Err.Clear()

100:
        Else
110:
            If blnOptionSelection Then

120:
                On Error Resume Next

130:
                varReturn = oua.ActiveExplorer().Selection
140:
                Err.Clear()
150:
            Else
160:
                On Error Resume Next

170:
                ' Selection(1) goes through the collection's default Item member; an empty
                ' selection raises, the error is cleared, and varReturn stays Nothing.
                varReturn = oua.ActiveExplorer.Selection(1)
180:
                Err.Clear()

190:
            End If

200:
        End If
210:
        Err.Clear()
220:
        Return varReturn
    End Function

    ''' <summary>
    ''' Looks up a user-defined property by name and returns its value converted for the requested
    ''' VariantType, or a default chosen from varDefaultValue when the property is missing; errors
    ''' are suppressed throughout, so a conversion that fails leaves the result Nothing.
    ''' </summary>
    Public Function funcGetUserDefinedFieldValue(ByVal ouiItem As Object, ByVal strPropName As String, ByVal intDataType As VariantType, Optional ByVal varDefaultValue As Object = "") As Object
10:
        Dim ouProp As Outlook.UserProperty = Nothing
20:
        ' Fixed fallback date returned for Date requests when neither the property nor the default
        ' supplies a usable value.
        Dim dtDefault As Date = DateSerial(4501, 1, 1)
30:
        Dim varReturn As Object = Nothing

40:
        On Error Resume Next

50:
        ' If ouiItem has no UserProperties or Find raises, the error is swallowed, ouProp stays
        ' Nothing, and the missing-property defaults below are used.
        ouProp = ouiItem.UserProperties.Find(strPropName)

60:
        If ouProp IsNot Nothing Then

70:
            Select Case intDataType
                Case VariantType.Boolean
80:
                    funcGetUserDefinedFieldValue = CType(ouProp.Value, Boolean)

90:
                Case VariantType.String
100:
                    ' The default replaces the stored value only when the property text is empty;
                    ' for example, a stored "" with default "N/A" returns "N/A", while a stored
                    ' "x" returns "x".
                    If CStr(varDefaultValue) <> "" And CStr(ouProp.Value) = "" Then
110:
                        funcGetUserDefinedFieldValue = CStr(varDefaultValue)

120:
                    Else
130:
                        funcGetUserDefinedFieldValue = CStr(ouProp.Value)
140:
                    End If

150:
                Case VariantType.Integer, VariantType.Long
160:
                    ' The raw Value is returned without conversion, so a numeric string such as
                    ' "5" comes back as that string; a non-numeric value gives 0.
                    If IsNumeric(ouProp.Value) Then
170:
                        funcGetUserDefinedFieldValue = ouProp.Value
180:
                    Else
190:
                        funcGetUserDefinedFieldValue = 0

200:
                    End If

210:
                Case VariantType.Double
220:
                    If IsNumeric(ouProp.Value) Then
230:
                        funcGetUserDefinedFieldValue = CType(ouProp.Value, Double)
240:
                    Else
250:
                        funcGetUserDefinedFieldValue = 0

260:
                    End If
270:
                Case VariantType.Date
280:
                    ' A valid date is returned via CDate; otherwise a non-empty default is parsed
                    ' with GetCuluturedDate, and with no default the fixed fallback date is used.
                    If IsDate(ouProp.Value) Then
290:
                        funcGetUserDefinedFieldValue = CDate(ouProp.Value)
300:
                    Else
310:
                        If varDefaultValue <> "" Then
320:
                            funcGetUserDefinedFieldValue = GetCuluturedDate(CStr(varDefaultValue))
330:
                        Else
340:
                            funcGetUserDefinedFieldValue = dtDefault
350:
                        End If

360:
                    End If

370:
                Case VariantType.Currency
                    ' NOTE: Added 11/01 'NOTE: This is for handling "double" in .Net and "currency" for COM
380:
                    ' Database nulls become 0; any other value is converted to Double, and a
                    ' failed conversion leaves the result Nothing.
                    If IsDBNull(ouProp.Value) Then
390:
                        funcGetUserDefinedFieldValue = 0
400:
                    Else
410:
                        On Error Resume Next
420:
                        funcGetUserDefinedFieldValue = CType(ouProp.Value, Double)
430:
                        Err.Clear()
440:
                    End If

450:
                ' Any other VariantType returns Nothing for an existing property.
                Case Else

            End Select
        Else

460:
            Select Case intDataType
                Case VariantType.Boolean
470:
                    ' A missing Boolean property takes the default only when it is numeric, for
                    ' example "1" gives True and "0" gives False; a non-numeric default, including
                    ' the empty string, leaves the result Nothing.
                    If IsNumeric(varDefaultValue) Then
480:
                        funcGetUserDefinedFieldValue = CType(varDefaultValue, Boolean)
490:
                    End If

500:
                Case VariantType.String
510:
                    If CStr(varDefaultValue) <> "" Then
520:
                        funcGetUserDefinedFieldValue = CStr(varDefaultValue)
530:
                    Else
540:
                        funcGetUserDefinedFieldValue = ""
550:
                    End If

560:
                Case VariantType.Integer
570:
                    ' For example, a default of "12" gives 12 and "abc" gives 0; the Long and
                    ' Double cases below follow the same pattern with their own conversions.
                    If IsNumeric(varDefaultValue) Then
580:
                        If CType(varDefaultValue, Integer) = 0 Then
590:
                            funcGetUserDefinedFieldValue = 0
600:
                        Else
610:
                            funcGetUserDefinedFieldValue = CType(varDefaultValue, Integer)
620:
                        End If
630:
                    Else
640:
                        funcGetUserDefinedFieldValue = 0
650:
                    End If

660:
                Case VariantType.Long
670:
                    If IsNumeric(varDefaultValue) Then
680:
                        If CType(varDefaultValue, Long) = 0 Then
690:
                            funcGetUserDefinedFieldValue = 0
700:
                        Else
710:
                            funcGetUserDefinedFieldValue = CType(varDefaultValue, Long)
720:
                        End If
730:
                    Else
740:
                        funcGetUserDefinedFieldValue = 0
750:
                    End If

760:
                Case VariantType.Double
770:
                    If IsNumeric(varDefaultValue) Then
780:
                        If CType(varDefaultValue, Double) = 0 Then
790:
                            funcGetUserDefinedFieldValue = 0
800:
                        Else
810:
                            funcGetUserDefinedFieldValue = CType(varDefaultValue, Double)
820:
                        End If
830:
                    Else
840:
                        funcGetUserDefinedFieldValue = 0
850:
                    End If

860:
                Case VariantType.Date
870:
                    ' When the property is missing, a non-empty default is returned exactly as
                    ' passed, without GetCuluturedDate, unlike the present-but-invalid path above,
                    ' so its type depends on what the caller supplied.
                    If varDefaultValue <> "" Then
880:
                        funcGetUserDefinedFieldValue = varDefaultValue
890:
                    Else
900:
                        funcGetUserDefinedFieldValue = dtDefault
910:
                    End If

920:
                Case VariantType.Currency
930:
                    ' A missing Currency property always returns 0, regardless of the default.
                    funcGetUserDefinedFieldValue = 0
940:
                Case Else

            End Select
        End If

950:
        ' The property is handed to ReleaseCOMObject, and then the local reference is dropped.
        ReleaseCOMObject(ouProp)
960:
        ouProp = Nothing
970:
        Exit Function
    End Function


    ''' <summary>
    ''' Performs the same typed lookup as funcGetUserDefinedFieldValue, but against a UserProperties
    ''' collection the caller already holds; the Date handling differs, as noted in that case below.
    ''' </summary>
    Public Function funcGetUserDefinedFieldValueFromProperties(ByRef objUserProperties As Object, ByVal strPropName As String, ByVal intDataType As VariantType, Optional ByVal varDefaultValue As Object = "") As Object
10:
20:
30:
40:
        On Error Resume Next

50:
        Dim dtDefault As Date = DateSerial(4501, 1, 1)
        Dim ouProp As Outlook.UserProperty = Nothing
60:
        ouProp = objUserProperties.Find(strPropName)

70:
        If ouProp IsNot Nothing Then
            'NOTE: Have to learn more about what to return
80:
            Select Case intDataType
                Case VariantType.Boolean
90:
                    funcGetUserDefinedFieldValueFromProperties = CType(ouProp.Value, Boolean)

100:
                Case VariantType.String
110:
                    If CStr(varDefaultValue) <> "" And CStr(ouProp.Value) = "" Then
120:
                        funcGetUserDefinedFieldValueFromProperties = CStr(varDefaultValue)

130:
                    Else
140:
                        funcGetUserDefinedFieldValueFromProperties = CStr(ouProp.Value)
150:
                    End If

160:
                Case VariantType.Integer, VariantType.Long
170:
                    If IsNumeric(ouProp.Value) Then
180:
                        funcGetUserDefinedFieldValueFromProperties = ouProp.Value
190:
                    Else
200:
                        funcGetUserDefinedFieldValueFromProperties = 0

210:
                    End If

220:
                Case VariantType.Double
230:
                    If IsNumeric(ouProp.Value) Then
240:
                        funcGetUserDefinedFieldValueFromProperties = CType(ouProp.Value, Double)
250:
                    Else
260:
                        funcGetUserDefinedFieldValueFromProperties = 0

270:
                    End If
280:
                Case VariantType.Date
290:
                    If IsDate(ouProp.Value) Then
300:
                        funcGetUserDefinedFieldValueFromProperties = CDate(ouProp.Value)
310:
                    Else
320:
                        ' Here an invalid date is parsed from the property's own text with
                        ' GetCuluturedDate, whereas funcGetUserDefinedFieldValue parses the
                        ' default value instead.
                        funcGetUserDefinedFieldValueFromProperties = GetCuluturedDate(CStr(ouProp.Value))
330:
                    End If

340:
                Case VariantType.Currency
                    ' NOTE: Added 11/01 'NOTE: This is for handling "double" in .Net and "currency" for COM
350:
                    If IsDBNull(ouProp.Value) Then
360:
                        funcGetUserDefinedFieldValueFromProperties = 0
370:
                    Else
380:
                        On Error Resume Next
390:
                        funcGetUserDefinedFieldValueFromProperties = CType(ouProp.Value, Double)
400:
                        Err.Clear()
410:
                    End If

420:
                Case Else

            End Select
        Else

430:
            Select Case intDataType
                Case VariantType.Boolean
440:
                    If IsNumeric(varDefaultValue) Then
450:
                        funcGetUserDefinedFieldValueFromProperties = CType(varDefaultValue, Boolean)
460:
                    End If

470:
                Case VariantType.String
480:
                    If CStr(varDefaultValue) <> "" Then
490:
                        funcGetUserDefinedFieldValueFromProperties = CStr(varDefaultValue)
500:
                    Else
510:
                        funcGetUserDefinedFieldValueFromProperties = ""
520:
                    End If

530:
                Case VariantType.Integer
540:
                    If IsNumeric(varDefaultValue) Then
550:
                        If CType(varDefaultValue, Integer) = 0 Then
560:
                            funcGetUserDefinedFieldValueFromProperties = 0
570:
                        Else
580:
                            funcGetUserDefinedFieldValueFromProperties = CType(varDefaultValue, Integer)
590:
                        End If
600:
                    Else
610:
                        funcGetUserDefinedFieldValueFromProperties = 0
620:
                    End If

630:
                Case VariantType.Long
640:
                    If IsNumeric(varDefaultValue) Then
650:
                        If CType(varDefaultValue, Long) = 0 Then
660:
                            funcGetUserDefinedFieldValueFromProperties = 0
670:
                        Else
680:
                            funcGetUserDefinedFieldValueFromProperties = CType(varDefaultValue, Long)
690:
                        End If
700:
                    Else
710:
                        funcGetUserDefinedFieldValueFromProperties = 0
720:
                    End If

730:
                Case VariantType.Double
740:
                    If IsNumeric(varDefaultValue) Then
750:
                        If CType(varDefaultValue, Double) = 0 Then
760:
                            funcGetUserDefinedFieldValueFromProperties = 0
770:
                        Else
780:
                            funcGetUserDefinedFieldValueFromProperties = CType(varDefaultValue, Double)
790:
                        End If
800:
                    Else
810:
                        funcGetUserDefinedFieldValueFromProperties = 0
820:
                    End If

830:
                Case VariantType.Date
840:
                    ' A missing Date property always returns the fixed fallback date;
                    ' varDefaultValue is ignored for this type.
                    funcGetUserDefinedFieldValueFromProperties = dtDefault
850:
                Case VariantType.Currency
860:
                    funcGetUserDefinedFieldValueFromProperties = 0
870:
                Case Else

            End Select
        End If
880:
        ReleaseCOMObject(ouProp)
890:
        ouProp = Nothing
900:
        Exit Function
    End Function

    ''' <summary>
    ''' Returns False if the name contains any of [ ] _ # . ! or a backtick; spaces are allowed, so
    ''' "Due Date" passes while "Due_Date" does not.
    ''' </summary>
    Public Function IsValidOutlookFieldName(ByVal strRawField As String) As Boolean
10:
        On Error GoTo ErrorHandler
20:
        Dim blnReturn As Boolean = True
30:
        If InStr(strRawField, "[") > 0 Then
40:
            blnReturn = False

50:
        ElseIf InStr(strRawField, "]") > 0 Then
60:
            blnReturn = False

70:
        ElseIf InStr(strRawField, "_") > 0 Then
80:
            blnReturn = False

90:
        ElseIf InStr(strRawField, "#") > 0 Then
100:
            blnReturn = False

110:
        ElseIf InStr(strRawField, ".") > 0 Then
120:
            blnReturn = False

130:
        ElseIf InStr(strRawField, "!") > 0 Then
140:
            blnReturn = False

150:
        ElseIf InStr(strRawField, "`") > 0 Then
160:
            blnReturn = False

170:
        End If
180:
        IsValidOutlookFieldName = blnReturn
190:
        Exit Function
ErrorHandler:
200:
        subGlobalErrorHandler(Err, Erl(), "IsValidOutlookFieldName", "")
    End Function

    ''' <summary>
    ''' Strips the seven characters that IsValidOutlookFieldName rejects, plus spaces, so its output
    ''' always passes that check; for example "[Due Date].1" becomes "DueDate1".
    ''' </summary>
    Public Function GetValidOutlookFieldName(ByVal strRawField As String) As String
10:
        On Error GoTo ErrorHandler

        Dim strReturn As String

20:
        strReturn = Replace(strRawField, "[", "")
30:
        strReturn = Replace(strReturn, "]", "")
40:
        strReturn = Replace(strReturn, "_", "")

50:
        strReturn = Replace(strReturn, "#", "")
60:
        strReturn = Replace(strReturn, "!", "")

70:
        strReturn = Replace(strReturn, "`", "")

80:
        strReturn = Replace(strReturn, " ", "")

90:
        strReturn = Replace(strReturn, ".", "")

100:
        GetValidOutlookFieldName = strReturn
110:
        Exit Function

ErrorHandler:
120:
        subGlobalErrorHandler(Err, Erl(), "GetValidOutlookFieldName", "")
    End Function

    ''' <summary>
    ''' Strips a different set of characters: underscore, space, comma, ampersand, brackets and #.
    ''' For example "R&amp;D, Cost_2" becomes "RDCost2". Dots, ! and backticks are kept, so the
    ''' result can still fail IsValidOutlookFieldName.
    ''' </summary>
    Public Function GetValidPropertyName(ByVal strName As String) As String

        'NOTE: This is used to make sure we do not create data fields with invalid characters
        Dim strReturn As String

        strReturn = Replace(strName, "_", "")
        strReturn = Replace(strReturn, " ", "")
        strReturn = Replace(strReturn, ",", "")
        strReturn = Replace(strReturn, "&", "")
        strReturn = Replace(strReturn, "[", "")
        strReturn = Replace(strReturn, "]", "")
        strReturn = Replace(strReturn, "#", "")

        Return strReturn
    End Function

    ''' <summary>
    ''' Runs only when intHackSendReceivedButton is nonzero, and picks its method by
    ''' intOutlookVersion, so calling it before OutlookVersion2 has run sends it down the pre-14
    ''' branch.
    ''' </summary>
    Public Sub ClickSendReceiveButtonInOutlook()
10:
        On Error GoTo ErrorHandler
20:
        If intHackSendReceivedButton <> 0 Then
30:
            If intOutlookVersion >= 14 Then
40:
                On Error Resume Next
50:
                ' For major version 14 and above, the command is run by its control name through
                ' ExecuteMso, and any failure is discarded.
                oua.ActiveExplorer.CommandBars.ExecuteMso("SendReceiveAll")
60:
                Err.Clear()
70:
            Else
80:
                Dim cbButton As Object = Nothing
90:
                On Error Resume Next
100:
                ' Older versions look up a control of type 1 by a numeric ID and, if that returns
                ' Nothing, try a second ID; a lookup failure is cleared and leaves cbButton
                ' Nothing.
                cbButton = oua.ActiveExplorer().CommandBars.FindControl(Type:=1, Id:=5488)
110:
                Err.Clear()

120:
                If cbButton Is Nothing Then
130:
                    On Error Resume Next
140:
                    cbButton = oua.ActiveExplorer().CommandBars.FindControl(Type:=1, Id:=7095)
150:
                    Err.Clear()
160:
                End If

170:
                ' If neither lookup found a control, nothing is run and the method returns without
                ' any error.
                If cbButton IsNot Nothing Then cbButton.Execute()

180:
                cbButton = Nothing
190:
                Err.Clear()
200:
            End If
210:
        End If
220:
        Exit Sub
ErrorHandler:
230:
        subGlobalErrorHandler(Err, Erl(), "ClickSendReceiveButtonInOutlook", "")


    End Sub
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer

10:
        On Error GoTo ErrorHandler
20:
        Exit Function
ErrorHandler:
80:
        subGlobalErrorHandler(Err, Erl(), "OutlookCode.ReleaseCOMObject", "")

    End Function

    ''' <summary>
    ''' Calls Marshal.ReleaseComObject to decrement the runtime wrapper's reference count, returns
    ''' the remaining count, and forces a GC.Collect; because the parameter is ByRef, the caller's
    ''' variable is also set to Nothing. A Nothing input returns 0, and if an error occurs the
    ''' handler runs before the variable is cleared.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object) As Integer

10:
        On Error GoTo ErrorHandler
20:
        If Not IsNothing(objCOM) Then
30:
            ReleaseCOM = System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
40:
            GC.Collect()
50:
        End If
60:
        objCOM = Nothing
70:
        Exit Function
ErrorHandler:
80:
        subGlobalErrorHandler(Err, Erl(), "OutlookCode.ReleaseCOM", "")

    End Function

    ''' <summary>
    ''' Reads one property, named by strField, from an item of any type by late binding; dates,
    ''' flags, numbers and enum values are returned as they are or as enum labels, while the Else
    ''' branch handles text fields and caps their length.
    ''' </summary>
    Public Function GetOutlookValueFromObjectModel(ByVal objOutlookItem As Object, ByVal strField As String) As Object
10:
        Dim rtnValue As Object = Nothing
20:
        On Error GoTo ErrorHandler
30:
        ' The comparison uses the exact case, so "subject" does not match "Subject" and falls
        ' through to the text branch with no value.
        Select Case strField

            Case "DeferredDeliveryTime"
40:
                rtnValue = objOutlookItem.DeferredDeliveryTime
50:
            Case "CreationTime"
60:
                rtnValue = objOutlookItem.CreationTime
70:
            Case "DateCompleted"
80:
                rtnValue = objOutlookItem.DateCompleted
90:
            Case "LastModificationTime"
100:
                rtnValue = objOutlookItem.LastModificationTime
110:
            ' Two field names are accepted for the same property, and both read ReceivedTime.
            Case "ReceivedTime", "DateReceived"
120:
                rtnValue = objOutlookItem.ReceivedTime
130:
            Case "ReminderTime"
140:
                rtnValue = objOutlookItem.ReminderTime
150:
            Case "ReplyTime"
160:
                rtnValue = objOutlookItem.ReplyTime
170:
            Case "Start"
180:
                rtnValue = objOutlookItem.Start
190:
            Case "StartDate"
200:
                rtnValue = objOutlookItem.StartDate
210:
            Case "Birthday"
220:
                rtnValue = objOutlookItem.Birthday
230:
            Case "DueDate"
240:
                rtnValue = objOutlookItem.DueDate
250:
            Case "End"
260:
                rtnValue = objOutlookItem.End
270:
            Case "ExpiryTime"
280:
                rtnValue = objOutlookItem.ExpiryTime
290:
            Case "SentOn"
                rtnValue = objOutlookItem.SentOn
300:
            Case "AlternateRecipientAllowed"
310:
                ' These cases switch to Resume Next, so an item type without the property yields
                ' Nothing; the cases that do not switch send such a failure to the handler, which
                ' also leaves the result Nothing.
                On Error Resume Next
320:
                rtnValue = objOutlookItem.AlternateRecipientAllowed
330:
            Case "AutoForwarded"
340:
                On Error Resume Next
350:
                rtnValue = objOutlookItem.AutoForwarded
360:
            Case "DeleteAfterSubmit"
370:
                On Error Resume Next
380:
                rtnValue = objOutlookItem.DeleteAfterSubmit
390:
            Case "OriginatorDeliveryReportRequested"
400:
                On Error Resume Next
410:
                rtnValue = objOutlookItem.OriginatorDeliveryReportRequested
420:
            Case "ReadReceiptRequested"
430:
                On Error Resume Next
440:
                rtnValue = objOutlookItem.ReadReceiptRequested
450:
            Case "RecipientReassignmentProhibited"
460:
                On Error Resume Next
470:
                rtnValue = objOutlookItem.RecipientReassignmentProhibited
480:
            Case "Sent"
490:
                On Error Resume Next
500:
                rtnValue = objOutlookItem.Sent
510:
                Err.Clear()
520:
            Case "Submitted"
530:
                On Error Resume Next
540:
                rtnValue = objOutlookItem.Submitted
550:
            Case "InternetCodepage"
                rtnValue = objOutlookItem.InternetCodepage
560:
            Case "OutlookInternalVersion"
                rtnValue = objOutlookItem.OutlookInternalVersion
570:
            Case "OutlookVersion"
                rtnValue = objOutlookItem.OutlookVersion
580:
            Case "AllDayEvent"
                rtnValue = objOutlookItem.AllDayEvent
590:
            Case "IsRecurring"
                rtnValue = objOutlookItem.IsRecurring
600:
            Case "ReminderMinutesBeforeStart"
                rtnValue = objOutlookItem.ReminderMinutesBeforeStart
610:
            Case "BusyStatus"
                ' The numeric property is passed to GetEnumString, so, for example, a BusyStatus
                ' of 3 is returned as "Out of Office" rather than as a number.
                rtnValue = GetEnumString(LCase("BusyStatus"), objOutlookItem.BusyStatus)
620:
            Case "Duration"
                rtnValue = objOutlookItem.Duration
630:
            Case "Importance"
                rtnValue = GetEnumString(LCase("Importance"), objOutlookItem.Importance)
640:
            Case "MeetingStatus"
                rtnValue = GetEnumString(LCase("MeetingStatus"), objOutlookItem.MeetingStatus)
650:
            Case "NoAging"
                rtnValue = objOutlookItem.NoAging
660:
            Case "ReminderOverrideDefault"
                rtnValue = objOutlookItem.ReminderOverrideDefault
670:
            Case "ReminderPlaySound"
                rtnValue = objOutlookItem.ReminderPlaySound
680:
            Case "ReminderSet"
                rtnValue = objOutlookItem.ReminderSet
700:
            Case "ResponseRequested"
                rtnValue = objOutlookItem.ResponseRequested
710:
            Case "ResponseStatus"
                rtnValue = GetEnumString(LCase("ResponseStatus"), objOutlookItem.ResponseStatus)
720:
            Case "Sensitivity"
                rtnValue = GetEnumString(LCase("Sensitivity"), objOutlookItem.Sensitivity)
730:
            Case "Size"
                rtnValue = objOutlookItem.Size
740:
            Case "UnRead"
                rtnValue = objOutlookItem.UnRead
750:
            Case "Complete"
                rtnValue = objOutlookItem.Complete
760:
            Case "DelegationState"
                rtnValue = GetEnumString(LCase("DelegationState"), objOutlookItem.DelegationState)
770:
            Case "Status"
                rtnValue = GetEnumString(LCase("Status"), objOutlookItem.Status)
780:
            Case "Ownership"
                rtnValue = GetEnumString(LCase("Ownership"), objOutlookItem.Ownership)
790:
            Case "TeamTask"
                rtnValue = objOutlookItem.TeamTask
800:
            Case "TotalWork"
                rtnValue = objOutlookItem.TotalWork
810:
            Case "ActualWork"
                rtnValue = objOutlookItem.ActualWork
820:
            Case "Ordinal"
                rtnValue = objOutlookItem.Ordinal
830:
            Case "Gender"
                rtnValue = GetEnumString(LCase("Gender"), objOutlookItem.Gender)
840:
            Case "HasPicture"
                rtnValue = objOutlookItem.HasPicture
850:
            Case "Journal"
                rtnValue = objOutlookItem.Journal
860:
            Case "SelectedMailingAddress"
                rtnValue = GetEnumString(LCase("SelectedMailingAddress"), objOutlookItem.SelectedMailingAddress)
870:
            ' Every name not matched above lands here, including unknown ones; an unmatched name
            ' leaves rtnValue Nothing before the length cap is applied.
            Case Else
880:
                Select Case strField

                    Case "Subject"
890:
                        rtnValue = objOutlookItem.Subject
900:
                    Case "FlagRequest"
910:
                        On Error Resume Next
920:
                        rtnValue = objOutlookItem.FlagRequest
930:
                    Case "ReceivedByName"
940:
                        On Error Resume Next
950:
                        rtnValue = objOutlookItem.ReceivedByName
960:
                    Case "ReceivedOnBehalfOfName"
970:
                        On Error Resume Next
980:
                        rtnValue = objOutlookItem.ReceivedOnBehalfOfName
990:
                    Case "ReplyRecipientNames"
1000:
                        On Error Resume Next
1010:
                        rtnValue = objOutlookItem.ReplyRecipientNames
1020:
                    Case "SenderName"
1030:
                        On Error Resume Next
1040:
                        rtnValue = objOutlookItem.SenderName
1050:
                    Case "SenderEmailAddress"
1060:
                        On Error Resume Next
1070:
                        rtnValue = objOutlookItem.SenderEmailAddress
1080:
                    Case "SentOnBehalfOfName"
1090:
                        On Error Resume Next
1100:
                        rtnValue = objOutlookItem.SentOnBehalfOfName
1110:
                    Case "VotingResponse"
1120:
                        On Error Resume Next
1130:
                        rtnValue = objOutlookItem.VotingResponse
1140:
                    Case "BillingInformation"
1150:
                        On Error Resume Next
1160:
                        rtnValue = objOutlookItem.BillingInformation
1170:
                        Err.Clear()
1180:
                    Case "Categories"
                        rtnValue = objOutlookItem.Categories
1190:
                    Case "Companies"
                        rtnValue = objOutlookItem.Companies
1200:
                    Case "ConversationIndex"
                        rtnValue = objOutlookItem.ConversationIndex
1210:
                    Case "ConversationTopic"
                        rtnValue = objOutlookItem.ConversationTopic
1220:
                    Case "EntryID"
                        rtnValue = objOutlookItem.EntryID
1230:
                    Case "Location"
                        rtnValue = objOutlookItem.Location
1240:
                    Case "MeetingWorkspaceURL"
                        rtnValue = objOutlookItem.MeetingWorkspaceURL
1250:
                    Case "MessageClass"
                        rtnValue = objOutlookItem.MessageClass
1260:
                    Case "Mileage"
                        rtnValue = objOutlookItem.Mileage
1270:
                    Case "OptionalAttendees"
                        rtnValue = objOutlookItem.OptionalAttendees
1280:
                    Case "Organizer"
                        rtnValue = objOutlookItem.Organizer
1290:
                    Case "ReminderSoundFile"
                        rtnValue = objOutlookItem.ReminderSoundFile
1300:
                    Case "RequiredAttendees"
                        rtnValue = objOutlookItem.RequiredAttendees
1310:
                    Case "Resources"
                        rtnValue = objOutlookItem.Resources
1320:
                    Case "CardData"
                        rtnValue = objOutlookItem.CardData
1330:
                    Case "ContactNames"
                        rtnValue = objOutlookItem.ContactNames
1340:
                    Case "Delegator"
                        rtnValue = objOutlookItem.Delegator
1350:
                    Case "Owner"
                        rtnValue = objOutlookItem.Owner
1360:
                    Case "Role"
                        rtnValue = objOutlookItem.Role
1370:
                    Case "SchedulePlusPriority"
                        rtnValue = objOutlookItem.SchedulePlusPriority
1380:
                    Case "StatusOnCompletionRecipients"
                        rtnValue = objOutlookItem.StatusOnCompletionRecipients
1390:
                    Case "StatusUpdateRecipients"
                        rtnValue = objOutlookItem.StatusUpdateRecipients
1400:
                    Case "AssistantName"
                        rtnValue = objOutlookItem.AssistantName
1410:
                    Case "AssistantTelephoneNumber"
                        rtnValue = objOutlookItem.AssistantTelephoneNumber
1420:
                    Case "Business2TelephoneNumber"
                        rtnValue = objOutlookItem.Business2TelephoneNumber
1430:
                    Case "BusinessAddress"
                        rtnValue = objOutlookItem.BusinessAddress
1440:
                    Case "BusinessAddressCity"
                        rtnValue = objOutlookItem.BusinessAddressCity
1450:
                    Case "BusinessAddressCountry"
                        rtnValue = objOutlookItem.BusinessAddressCountry
1460:
                    Case "BusinessAddressPostalCode"
                        rtnValue = objOutlookItem.BusinessAddressPostalCode
1470:
                    Case "BusinessAddressPostOfficeBox"
                        rtnValue = objOutlookItem.BusinessAddressPostOfficeBox
1480:
                    Case "BusinessAddressState"
                        rtnValue = objOutlookItem.BusinessAddressState
1490:
                    Case "BusinessAddressStreet"
                        rtnValue = objOutlookItem.BusinessAddressStreet
1500:
                    Case "BusinessFaxNumber"
                        rtnValue = objOutlookItem.BusinessFaxNumber
1510:
                    Case "BusinessHomePage"
                        rtnValue = objOutlookItem.BusinessHomePage
1520:
                    Case "BusinessTelephoneNumber"
                        rtnValue = objOutlookItem.BusinessTelephoneNumber
1530:
                    Case "CallbackTelephoneNumber"
                        rtnValue = objOutlookItem.CallbackTelephoneNumber
1540:
                    Case "CarTelephoneNumber"
                        rtnValue = objOutlookItem.CarTelephoneNumber
1550:
                    Case "Children"
                        rtnValue = objOutlookItem.Children
1560:
                    Case "CompanyMainTelephoneNumber"
                        rtnValue = objOutlookItem.CompanyMainTelephoneNumber
1570:
                    Case "CompanyName"
                        rtnValue = objOutlookItem.CompanyName
1580:
                    Case "ComputerNetworkName"
                        rtnValue = objOutlookItem.ComputerNetworkName
1590:
                    Case "CustomerID"
                        rtnValue = objOutlookItem.CustomerID
1600:
                    Case "Department"
                        rtnValue = objOutlookItem.Department
1610:
                    Case "FileAs"
                        rtnValue = objOutlookItem.FileAs
1620:
                    Case "FirstName"
                        rtnValue = objOutlookItem.FirstName
1630:
                    Case "FTPSite"
                        rtnValue = objOutlookItem.FTPSite
1640:
                    Case "FullName"
                        rtnValue = objOutlookItem.FullName
1650:
                    Case "GovernmentIDNumber"
                        rtnValue = objOutlookItem.GovernmentIDNumber
1660:
                    Case "Hobby"
                        rtnValue = objOutlookItem.Hobby
1670:
                    Case "Home2TelephoneNumber"
                        rtnValue = objOutlookItem.Home2TelephoneNumber
1680:
                    Case "HomeAddress"
                        rtnValue = objOutlookItem.HomeAddress
1690:
                    Case "HomeAddressCity"
                        rtnValue = objOutlookItem.HomeAddressCity
1700:
                    Case "HomeAddressCountry"
                        rtnValue = objOutlookItem.HomeAddressCountry
1710:
                    Case "HomeAddressPostOfficeBox"
                        rtnValue = objOutlookItem.HomeAddressPostOfficeBox
1720:
                    Case "HomeAddressState"
                        rtnValue = objOutlookItem.HomeAddressState
1730:
                    Case "HomeAddressStreet"
                        rtnValue = objOutlookItem.HomeAddressStreet
1740:
                    Case "HomeFaxNumber"
                        rtnValue = objOutlookItem.HomeFaxNumber
1750:
                    Case "HomeTelephoneNumber"
                        rtnValue = objOutlookItem.HomeTelephoneNumber
1760:
                    Case "IMAddress"
                        rtnValue = objOutlookItem.IMAddress
1770:
                    Case "Initials"
                        rtnValue = objOutlookItem.Initials
1780:
                    Case "InternetFreeBusyAddress"
                        rtnValue = objOutlookItem.InternetFreeBusyAddress
1790:
                    Case "ISDNNumber"
                        rtnValue = objOutlookItem.ISDNNumber
1800:
                    Case "JobTitle"
                        rtnValue = objOutlookItem.JobTitle
1810:
                    Case "Language"
                        rtnValue = objOutlookItem.Language
1820:
                    Case "LastName"
                        rtnValue = objOutlookItem.LastName
1830:
                    Case "MailingAddress"
                        rtnValue = objOutlookItem.MailingAddress
1840:
                    Case "MailingAddressCity"
                        rtnValue = objOutlookItem.MailingAddressCity
1850:
                    Case "MailingAddressCountry"
                        rtnValue = objOutlookItem.MailingAddressCountry
1860:
                    Case "MailingAddressPostalCode"
                        rtnValue = objOutlookItem.MailingAddressPostalCode
1870:
                    Case "MailingAddressPostOfficeBox"
                        rtnValue = objOutlookItem.MailingAddressPostOfficeBox
1880:
                    Case "MailingAddressState"
                        rtnValue = objOutlookItem.MailingAddressState
1890:
                    Case "MailingAddressStreet"
                        rtnValue = objOutlookItem.MailingAddressStreet
1900:
                    Case "ManagerName"
                        rtnValue = objOutlookItem.ManagerName
1910:
                    Case "MiddleName"
                        rtnValue = objOutlookItem.MiddleName
1920:
                    Case "MobileTelephoneNumber"
                        rtnValue = objOutlookItem.MobileTelephoneNumber
1930:
                    Case "NetMeetingServer"
                        rtnValue = objOutlookItem.NetMeetingServer
1940:
                    Case "NickName"
                        rtnValue = objOutlookItem.NickName
1950:
                    Case "OfficeLocation"
                        rtnValue = objOutlookItem.OfficeLocation
1960:
                    Case "OrganizationalIDNumber"
                        rtnValue = objOutlookItem.OrganizationalIDNumber
1970:
                    Case "OtherAddress"
                        rtnValue = objOutlookItem.OtherAddress
1980:
                    Case "OtherAddressCity"
                        rtnValue = objOutlookItem.OtherAddressCity
1990:
                    Case "OtherAddressCountry"
                        rtnValue = objOutlookItem.OtherAddressCountry
2000:
                    Case "OtherAddressPostalCode"
                        rtnValue = objOutlookItem.OtherAddressPostalCode
2010:
                    Case "OtherAddressState"
                        rtnValue = objOutlookItem.OtherAddressState
2020:
                    Case "OtherAddressStreet"
                        rtnValue = objOutlookItem.OtherAddressStreet
2030:
                    Case "OtherFaxNumber"
                        rtnValue = objOutlookItem.OtherFaxNumber
2040:
                    Case "OtherTelephoneNumber"
                        rtnValue = objOutlookItem.OtherTelephoneNumber
2050:
                    Case "PagerNumber"
                        rtnValue = objOutlookItem.PagerNumber
2060:
                    Case "PersonalHomePage"
                        rtnValue = objOutlookItem.PersonalHomePage
2070:
                    Case "PrimaryTelephoneNumber"
                        rtnValue = objOutlookItem.PrimaryTelephoneNumber
2080:
                    Case "Profession"
                        rtnValue = objOutlookItem.Profession
2090:
                    Case "RadioTelephoneNumber"
                        rtnValue = objOutlookItem.RadioTelephoneNumber
2100:
                    Case "ReferredBy"
                        rtnValue = objOutlookItem.ReferredBy
2110:
                    Case "Spouse"
                        rtnValue = objOutlookItem.Spouse
2120:
                    Case "Suffix"
                        rtnValue = objOutlookItem.Suffix
2130:
                    Case "TelexNumber"
                        rtnValue = objOutlookItem.TelexNumber
2140:
                    Case "Title"
                        rtnValue = objOutlookItem.Title
2150:
                    Case "TTYTDDTelephoneNumber"
                        rtnValue = objOutlookItem.TTYTDDTelephoneNumber
2160:
                    Case "User1"
                        rtnValue = objOutlookItem.User1
2170:
                    Case "User2"
                        rtnValue = objOutlookItem.User2
2180:
                    Case "User3"
                        rtnValue = objOutlookItem.User3
2190:
                    Case "User4"
                        rtnValue = objOutlookItem.User4
2200:
                    Case "WebPage"
                        rtnValue = objOutlookItem.WebPage
2210:
                    Case "YomiCompanyName"
                        rtnValue = objOutlookItem.YomiCompanyName
2220:
                    Case "YomiFirstName"
                        rtnValue = objOutlookItem.YomiFirstName
2230:
                    Case "YomiLastName"
                        rtnValue = objOutlookItem.YomiLastName

                End Select

                ' Only values from this text branch are passed through the cap, and since its
                ' parameter is a String, any value is converted to text, trimmed and limited to
                ' 250 characters.
                rtnValue = Get250CharactersLimitValue(rtnValue)

2240:
        End Select
2250:
        GetOutlookValueFromObjectModel = rtnValue
2260:
        Exit Function

ErrorHandler:
2270:
        ' Only cases without Resume Next can reach this point; the result is then never assigned
        ' and the caller receives Nothing.
        subGlobalErrorHandler(Err, Erl(), "TicketData.GetOutlookValueFromObjectModel", "")

    End Function


    ''' <summary>
    ''' Trims surrounding whitespace first, then keeps at most 250 characters; for example a
    ''' 300-character value with two leading spaces trims to 298 and returns its first 250.
    ''' </summary>
    Public Function Get250CharactersLimitValue(ByVal strRawValue As String) As String
10:
        On Error GoTo ErrorHandler
20:
        Dim strReturn As String = ""
30:
        strReturn = Trim(strRawValue)
40:
        If Len(strReturn) > 250 Then
50:
            strReturn = Left(strReturn, 250)
60:
        End If

70:
        Get250CharactersLimitValue = strReturn
80:
        Exit Function
ErrorHandler:
90:
        subGlobalErrorHandler(Err, Erl(), "Get250CharactersLimitValue", "")
    End Function
    ''' <summary>
    ''' Returns the item's Parent as a MAPIFolder; GetOutlookFolderPathFromActiveWindow relies on it
    ''' for the inspector case.
    ''' </summary>
    Public Function GetParentOutlookFolderFromItem(ByVal objItem As Object) As Outlook.MAPIFolder

10:
        On Error GoTo ErrorHandler
20:
        Dim ouFolder As Outlook.MAPIFolder = Nothing
30:
        On Error Resume Next
40:
        ' If Parent is missing or is not a folder, the failed cast is suppressed, ouFolder stays
        ' Nothing, and Nothing is returned.
        ouFolder = CType(objItem.Parent, Outlook.MAPIFolder)
50:
        If ouFolder IsNot Nothing Then
60:
            If Not TypeOf ouFolder Is Outlook.MAPIFolder Then
70:
                On Error Resume Next
                'note: this is necessary in case the parent is address entries
80:
                ouFolder = ouFolder.Parent
90:
            End If
100:
        End If
110:
        Return ouFolder
ErrorHandler:
130:
        subGlobalErrorHandler(Err, Erl(), "OutlookCode.GetParentOutlookFolderFromItem", "")

    End Function

    ''' <summary>
    ''' Reads the Bitness value from a fixed order of registry keys, first the three native Office
    ''' keys and then the three Wow6432Node keys in reverse order, and stops at the first non-empty
    ''' value.
    ''' </summary>
    Public Function IsOutlook64Bit() As Boolean

10:
        On Error GoTo ErrorHandler
20:
        Dim strIs64Bit As String = ""
30:
        ' ReadFromRegistry is given an empty fallback, and its trimmed result is tested for
        ' emptiness to decide whether to try the next key.
        strIs64Bit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\14.0\Outlook", "Bitness", ""))
40:
        If strIs64Bit = "" Then
50:
            strIs64Bit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\15.0\Outlook", "Bitness", ""))
60:
        End If
70:
        If strIs64Bit = "" Then
80:
            strIs64Bit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\16.0\Outlook", "Bitness", ""))
90:
        End If
100:
        If strIs64Bit = "" Then
110:
            strIs64Bit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\16.0\Outlook", "Bitness", ""))
120:
        End If
130:
        If strIs64Bit = "" Then
140:
            strIs64Bit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\15.0\Outlook", "Bitness", ""))
150:
        End If
160:
        If strIs64Bit = "" Then
170:
            strIs64Bit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\14.0\Outlook", "Bitness", ""))
180:
        End If

190:
        ' An empty result or exactly "x86" returns False; any other non-empty value, for example
        ' "x64", returns True.
        If strIs64Bit = "" Or strIs64Bit = "x86" Then
200:
            IsOutlook64Bit = False

210:
        Else
220:
            IsOutlook64Bit = True

230:
        End If
240:
        Exit Function
ErrorHandler:
250:
        subGlobalErrorHandler(Err, Erl(), "Outlook.IsOutlook64Bit", "")

    End Function

    ''' <summary>
    ''' Has the same member names as Outlook.OlExchangeConnectionMode but is a separate type with
    ''' explicit values from 0 to 800 in steps of 100; the checks above compare against the interop
    ''' enum, not this one.
    ''' </summary>
    Public Enum ExchangeConnectionStatusOOM
        olCachedConnectedDrizzle = 600
        olCachedConnectedFull = 700
        olCachedConnectedHeaders = 500
        olCachedDisconnected = 400
        olCachedOffline = 200
        olDisconnected = 300
        olNoExchange = 0
        olOffline = 100
        olOnline = 800
    End Enum
End Module
End Namespace
