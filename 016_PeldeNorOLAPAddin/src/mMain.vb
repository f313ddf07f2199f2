' Hosts the add-in's shared state and entry points. subMain builds the popup form and settings,
' checks the license and loads support fields, and subKillObjects later releases them. Per-folder
' OLAP field choices live in the registry under the encoded folder path: WriteFieldsToRegistry
' stores them, and ReadFieldsFromRegistry or ReadFieldsOnly read them back. RunStatistics reads
' those fields for the current folder and hands the folder's IDs to an external process. While
' that process runs, strCurrentFolderPathBeingProcessed acts as a busy marker, which mPipes clears
' when the process reports back.
Option Explicit On

Imports System.Diagnostics
Imports System.Windows.Forms
Imports PeldeNor.OLAP.Helper
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Module mMain

    '---------------------------------------------------------------------------------------
    ' Module    : mMain
    ' DateTime  : 9/3/2015 23:21
    '---------------------------------------------------------------------------------------
    Public objAddinInstance As Object
    ''' <summary>
    ''' Created when the module is first used, so subMain can hide it without constructing it;
    ''' subKillObjects sets it to Nothing, and subMain never recreates it.
    ''' </summary>
    Public fSilentForm As New frmSilent
    Public blnAddIn As Boolean

    ''' <summary>
    ''' Non-empty while a statistics build is running; RunStatistics refuses a new run until
    ''' InterProcessMessages receives code 4 and resets it to an empty string.
    ''' </summary>
    Public strCurrentFolderPathBeingProcessed As String = ""

    Public Sub subKillObjects()
        '---------------------------------------------------------------------------------------
        ' Sub       : subKillObjects
        ' DateTime  : 17/02/2015 21:09
        '---------------------------------------------------------------------------------------
10:
        ' Every release step below carries on even if an earlier one fails, and the pending error
        ' is cleared before leaving.
        On Error Resume Next
        subEnd()
20:     fPopupMessage = Nothing
50:     fSilentForm = Nothing
60:     objAddinInstance = Nothing
150:    Err.Clear()
160:    Exit Sub

170: subGlobalErrorHandler(Err, Erl, "Main.DestroyAllObjects", "")

    End Sub
    ''' <summary>
    ''' With blnReload True, only the popup form and settings are rebuilt and the license and
    ''' support fields reloaded; the silent form is left alone and funcStartRedemption is not called
    ''' again.
    ''' </summary>
    Public Sub subMain(Optional ByVal blnReload As Boolean = False)
        '--------------------------------------------------------------------------------------
        ' Procedure : subMain
        '--------------------------------------------------------------------------------------
10:     On Error GoTo L0
20:     If blnReload = False Then
30:         If fSilentForm IsNot Nothing Then
40:             fSilentForm.Hide()
50:         End If
60:         funcStartRedemption()
70:     End If

80:     fPopupMessage = New frmPopupMessage
90:     fPopupMessage.Visible = False
100:    objGlobalSettings = New cSettings
110:    objGlobalSettings.ReadSettings()
120:    subGetLicense()
130:    LoadSupportFields()

170:    On Error Resume Next
180:    If Not objAddinInstance Is Nothing Then
190:        objAddinInstance.InvalidateRibbon()
200:    End If
210:    Err.Clear()

220:    Exit Sub
' Errors from the setup steps jump here; the ribbon refresh runs under Resume Next instead, so a
' failure there is swallowed rather than reported.
L0:
230: subGlobalErrorHandler(Err, Erl, "Main.StartingPoint", "")

    End Sub
    ''' <summary>
    ''' Returns the stored field list and fills the three ByRef outputs from values under the same
    ''' encoded folder key, each read with an empty default; MailPostType and FormType fall back to
    ''' "0", matching what WriteFieldsToRegistry stores for them.
    ''' </summary>
    Public Function ReadFieldsFromRegistry(ByVal strFolderPath As String, ByRef strMessageClass As String, ByRef strMailPostType As String, ByRef strFormType As String) As String
        '--------------------------------------------------------------------------------------
        ' Procedure : ReadFieldsFromRegistry
        '--------------------------------------------------------------------------------------
10:
20:     On Error Resume Next
30:     ReadFieldsFromRegistry = ReadSettingFromRegistry(EncodeFolderPath(strFolderPath), "Fields", "")
40:     strMessageClass = ReadSettingFromRegistry(EncodeFolderPath(strFolderPath), "MessageClass", "")
50:     strMailPostType = ReadSettingFromRegistry(EncodeFolderPath(strFolderPath), "MailPostType", "")
60:     strFormType = ReadSettingFromRegistry(EncodeFolderPath(strFolderPath), "FormType", "")
70:     If strMailPostType = "" Then strMailPostType = "0"
80:     If strFormType = "" Then strFormType = "0"
100:    Err.Clear()

110:    Exit Function

120: subGlobalErrorHandler(Err, Erl, "ReadFieldsFromRegistry", "")

    End Function
    ''' <summary>
    ''' Writes all four values on every call, so omitted optionals overwrite earlier ones:
    ''' MessageClass becomes empty and the two type values become "0", as does any empty string
    ''' passed for them.
    ''' </summary>
    Public Sub WriteFieldsToRegistry(ByVal strFolderPath As String, ByVal strFields As String, Optional ByVal strMessageClass As String = "", _
                                     Optional ByVal strMailPostType As String = "0", Optional ByVal strFormType As String = "0")
        '--------------------------------------------------------------------------------------
        ' Procedure : WriteFieldsToRegistry
        '--------------------------------------------------------------------------------------
10:
20:     On Error Resume Next
30:     If strMailPostType = "" Then strMailPostType = "0"
40:     If strFormType = "" Then strFormType = "0"
50:     WriteSettingToRegistry(EncodeFolderPath(strFolderPath), "Fields", strFields)
60:     WriteSettingToRegistry(EncodeFolderPath(strFolderPath), "MessageClass", strMessageClass)
70:     WriteSettingToRegistry(EncodeFolderPath(strFolderPath), "MailPostType", strMailPostType)
80:     WriteSettingToRegistry(EncodeFolderPath(strFolderPath), "FormType", strFormType)
90:     Err.Clear()

100:    Exit Sub

110: subGlobalErrorHandler(Err, Erl, "WriteFieldsToRegistry", "")

    End Sub
    ''' <summary>
    ''' Appends the aggregate names offered for numeric fields without clearing the list first, so
    ''' calling it twice on the same ListBox duplicates every entry.
    ''' </summary>
    Public Sub LoadMeasureFunctionNamesNumber(ByRef LB As ListBox)

        With LB.Items
            .Add("None")
            .Add("Average")
            .Add("Count")
            .Add("Distinct Count")
            .Add("Max")
            .Add("Median")
            .Add("Min")
            .Add("Sum")
        End With

    End Sub
    ''' <summary>
    ''' Text fields are offered only None and the two counting aggregates; like the numeric variant,
    ''' it appends without clearing.
    ''' </summary>
    Public Sub LoadMeasureFunctionNamesText(ByRef LB As ListBox)

        With LB.Items
            .Add("None")
            .Add("Count")
            .Add("Distinct Count")
        End With

    End Sub
    ''' <summary>
    ''' Reads just the Fields value for the folder; RunStatistics uses it to decide whether any
    ''' fields have been defined yet.
    ''' </summary>
    Public Function ReadFieldsOnly(ByVal strFolderPath As String) As String
        '--------------------------------------------------------------------------------------
        ' Procedure : ReadFieldsOnly
        '--------------------------------------------------------------------------------------
        On Error Resume Next

        ReadFieldsOnly = ReadSettingFromRegistry(EncodeFolderPath(strFolderPath), "Fields", "")

        Err.Clear()

        Exit Function

        subGlobalErrorHandler(Err, Erl, "ReadFieldsOnly", "")

    End Function
    ''' <summary>
    ''' Compares case-insensitively, so "Importance" and "IMPORTANCE" both match; any name not in
    ''' the list leaves the function at its default False.
    ''' </summary>
    Public Function IsOutlookChoiceField(strField As String) As Boolean

        Dim strTempField As String

        strTempField = LCase(strField)
        Select Case strTempField
            Case "importance", "flagstatus", "flagicon", "sensitivity", "bodyformat", "busystatus", "downloadstate", "status", "meetingstatus", "netmeetingtype", "gender", "selectedmailingaddress", _
                "delegationstate", "ownership", "responsestatus"
                IsOutlookChoiceField = True
        End Select

    End Function
    ''' <summary>
    ''' Shows the license form modally; the sub returns only after the user closes it.
    ''' </summary>
    Public Sub ShowRegister()
        '--------------------------------------------------------------------------------------
        ' Procedure : ShowRegister
        '--------------------------------------------------------------------------------------
10:     On Error GoTo L0

20:     Dim frmLicense As New fLicense

30:     frmLicense.ShowDialog()

40:     Exit Sub
L0:
50: subGlobalErrorHandler(Err, Erl, "Toolbar.ShowRegister", "")

    End Sub
    ''' <summary>
    ''' Starts a build only when licensed, no build is already in progress and the explorer's
    ''' current folder has items; a folder that RequiresEnterpriseLicense flags stops at
    ''' EnterpriseLicenseRequired instead.
    ''' </summary>
    Public Sub RunStatistics(ByVal oueCurrExplorer As Outlook.Explorer)
        '--------------------------------------------------------------------------------------
        ' Procedure : RunStatistics
        '--------------------------------------------------------------------------------------
10:     On Error Resume Next

        If subGetLicense() = False Then Exit Sub

20:
30:
40:     If strCurrentFolderPathBeingProcessed = "" Then

50:         If oueCurrExplorer.CurrentFolder.Items.Count > 0 Then
60:             If RequiresEnterpriseLicense(oueCurrExplorer.CurrentFolder) Then
70:                 EnterpriseLicenseRequired()
80:                 Exit Sub
90:             End If

100:
110:
120:            On Error Resume Next
130:            Dim strEntryID As String
                ' The folder is passed by EntryID and StoreID plus intOutlookVersion as one
                ' pipe-delimited argument; for entry E and store S it reads
                ' FromOutlook|E|S|version| with a trailing separator, and the busy marker is set
                ' just before the launch.
                Dim strStoreID As String
                ' Trimmed, so a stored value of only spaces counts as no fields and leads to the
                ' prompt to define them.
                Dim strFields As String
                ' The folder is taken again from oua.ActiveExplorer; if that yields Nothing, the
                ' sub ends without any message.
                Dim oufStats As Outlook.MAPIFolder = oua.ActiveExplorer.CurrentFolder
140:            Err.Clear()
150:            If oufStats Is Nothing Then Exit Sub
160:            strFields = Trim(ReadFieldsOnly(oufStats.FolderPath))
170:            If strFields <> "" Then
180:                strCurrentFolderPathBeingProcessed = oufStats.FolderPath
190:                strEntryID = oufStats.EntryID
200:                strStoreID = oufStats.StoreID
210:                subExecute("PeldeNor.OLAP.Process", "FromOutlook" & "|" & strEntryID & "|" & strStoreID & "|" & intOutlookVersion & "|")
220:            Else
230:                PopupMessage("No fields have been specified for statistics on this folder!" & vbCrLf & "Please click the 'Define OLAP fields' button and select some fields and then try again!", "OLAP Statistics for Outlook")
240:            End If
310:            oufStats = Nothing
250:        Else
260:            PopupMessage("Can't generate statistics as the current folder is empty!", "OLAP Statistics for Outlook")
270:        End If
280:    Else
290:        PopupMessage("OLAP Statistics process is busy in building a database!" & vbCrLf & "Please try again later!", "OLAP Statistics for Outlook")
300:    End If

320:    Exit Sub

330: Call subGlobalErrorHandler(Err, Erl, "Main.RunStatistics", "")

    End Sub
    ''' <summary>
    ''' Opens the support subscription page, adding the registered email and license key only when
    ''' blnRegistered is set and both values are non-empty; otherwise the plain page with the
    ''' default app code is opened.
    ''' </summary>
    Public Sub GotoSupportSubscriptionURL()
        '--------------------------------------------------------------------------------------
        ' Procedure : GotoSupportSubscriptionURL
        '--------------------------------------------------------------------------------------
        Dim strCURL As String
        Dim strRegEmail As String
        Dim strLicKey As String
        ' A key ending in "EL" after trimming selects one app code and any other key the second,
        ' so a key such as "ABC-EL " with a trailing space still yields the EL variant.
        Dim strApp As String

10:     On Error GoTo L0

20:     strCURL = "https://www.vendor.example/help/AppSupportSubscription.php?App=OSO"

30:     If blnRegistered Then
40:         If strRegisteredEmail <> "" And strLicensedKey <> "" Then

50:             strRegEmail = strRegisteredEmail
60:             strLicKey = strLicensedKey
70:             strApp = ""

80:             If Right(Trim(strLicensedKey), 2) = "EL" Then
90:                 strApp = "OSOEL"

100:            Else
110:                strApp = "OSOSU"
120:            End If

130:            strCURL = "https://www.vendor.example/help/AppSupportSubscription.php?App=" & strApp & "&Email=" & strRegEmail & "&Key=" & strLicKey

140:        End If
150:    End If

160:    Call ExecuteShell(strCURL)

170:    Exit Sub
L0:
180: Call subGlobalErrorHandler(Err, Erl, "License.ShowSupportSubscription", "")

    End Sub
End Module
