' Shared helpers for a time-sheet add-in. They copy server-held settings into the per-user
' settings object, null-guard and convert values by type, and read and write per-user registry
' settings. They also format durations and dates and fill combo boxes or filter keystrokes on
' forms. Many routines read the module-level objects objGlobalSettings and objMySettings, so
' SynchNonCustomizableSettingsFromDBToLocal must run after objGlobalSettings is loaded and before
' code that relies on the copied fields, such as GetCustomFieldDataType and
' GetDefaultBillableHours. Errors go to subGlobalErrorHandler or are swallowed with On Error
' Resume Next, so most functions return a default (empty, zero or Nothing) rather than throwing,
' and ToTeamTimeSheetDateFormat and FromTeamTimeSheetDateFormat round-trip one shared
' year-month-day text form.
Imports System.IO
Imports System.IO.Pipes
Imports PeldeNor.PersonalTimeSheetCommon.mDataStructure
Imports PeldeNor.PersonalTimeSheetCommon.mGlobalVariables
Imports PeldeNor.PersonalTimeSheetCommon.mOutlookCode
Imports PeldeNor.PersonalTimeSheetCommon.mRedemption
Imports PeldeNor.PersonalTimeSheetCommon.mRegistry

Public Module mCommonCodes

    Public Const ACTION_PUBLISH As String = "PUBLISH"
    Public Const ACTION_WITHDRAW As String = "WITHDRAW"

    Public Const PRODUCT_TITLE As String = "Personal TimeSheet"
    Public Const LOCAL_PROJECTS_ACTIVITIES_FILE As String = "projectsActivitiesCached.txt"
    Public Const TOOLBARNAME As String = "Personal TimeSheet Common Library"
    Public Const TEAMPROJECTSCLIENT As String = "PeldeNor.PersonalTimeSheetClient"
    Public Const TEAMPROJECTSTATISTICS As String = "PeldeNor.PersonalTimeSheetStatistics"
    Public Const TEAMPROJECTSADMIN As String = "PeldeNor.PersonalTimeSheetManager"
    Public Const TEAMPROJECTS_ADMIN_PDF As String = "PersonalTimeSheet.pdf"

    ''' <summary>
    ''' Copies each general setting from objGlobalSettings into objMySettings, then persists them
    ''' with SaveSettings. It returns True only when objGlobalSettings exists. When it is Nothing,
    ''' or an error jumps to ERR_RTN, the function falls through and returns the default False.
    ''' </summary>
    Public Function SynchNonCustomizableSettingsFromDBToLocal() As Boolean
        On Error GoTo ERR_RTN

        If Not objGlobalSettings Is Nothing Then
            With objMySettings
                .WhichWorkFieldToUseForTaskItem = objGlobalSettings.GeneralSettings.GetValue("tpoWorkFieldToUseForTaskItem", VariantType.Integer)
                .CostBillableOrDuration = objGlobalSettings.GeneralSettings.GetValue("tpoCostDurationOrBillable", VariantType.Integer)
                .HideBillableHoursInForm = objGlobalSettings.GeneralSettings.GetValue("tpoHideBillableHoursFieldInForm", VariantType.Integer)
                .intShowDurationIn = objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer)
                .UseDefaultCalendarFolderOnly = objGlobalSettings.GeneralSettings.GetValue("tpoReportAppointmentFromDefaultFolderOnly", VariantType.Integer)
                .UseDefaultTaskFolderOnly = objGlobalSettings.GeneralSettings.GetValue("tpoReportTaskFromDefaultFolderOnly", VariantType.Integer)
                .AllowUpdateToReportedData = objGlobalSettings.GeneralSettings.GetValue("tpoAllowUpdatedToReportedData", VariantType.Integer)
                .AllowWithdrawalOfReportedData = objGlobalSettings.GeneralSettings.GetValue("tpoAllowWithdrawalOfReport", VariantType.Integer)
                .ProjectTitle = objGlobalSettings.GeneralSettings.GetValue("tpoProjectTitle", VariantType.String)
                .ActivityTitle = objGlobalSettings.GeneralSettings.GetValue("tpoActivityTitle", VariantType.String)
                .strLogoPath = objGlobalSettings.GeneralSettings.GetValue("tpoLogoPath", VariantType.String)
                .CustomFieldsTitle = objGlobalSettings.GeneralSettings.GetValue("tpoCustomFieldsTitle", VariantType.String)
                ' An empty title falls back to "Additional Fields" so the custom-field section
                ' always has a caption.
                If .CustomFieldsTitle = "" Then
                    .CustomFieldsTitle = "Additional Fields"
                End If
                .ProjectMandatory = objGlobalSettings.GeneralSettings.GetValue("tpoMandatoryProject", VariantType.Integer)
                .TaskMandatory = objGlobalSettings.GeneralSettings.GetValue("tpoMandatoryActivity", VariantType.Integer)
                .AppointmentRepositoryFolder = objGlobalSettings.GeneralSettings.GetValue("tpoAppointmentRepositoryFolder", VariantType.String)
                .CopyReportedAppointmentToRepository = objGlobalSettings.GeneralSettings.GetValue("tpoCopyReportedAppointmentToRepository", VariantType.Integer)
                .CopyReportedTaskToRepository = objGlobalSettings.GeneralSettings.GetValue("tpoCopyReportedTaskToRepository", VariantType.Integer)
                .TaskRepositoryFolder = objGlobalSettings.GeneralSettings.GetValue("tpoTaskRepositoryFolder", VariantType.String)
                .AllowAutoComplete = objGlobalSettings.GeneralSettings.GetValue("tpoProjectActivityAutoComplete", VariantType.Integer)
                ' Custom lists, custom fields and members are assigned directly from the global
                ' object rather than rebuilt from text like the projects below.
                .objCustomLists = objGlobalSettings.objCustomLists
                .objCustomFields = objGlobalSettings.objCustomFields
                .Members = objGlobalSettings.Members

                ' Projects pass through the ToTextClient/FromString text form, and the Projects
                ' list is then derived from MyProjectsTasks, so FromString must run before
                ' GetProjectsList.
                .MyProjectsTasks.FromString(objGlobalSettings.Projects.ToTextClient())
                .Projects = .MyProjectsTasks.GetProjectsList()
            End With
            ' SaveSettings runs only after every field is assigned, so an error part-way through
            ' jumps to ERR_RTN and nothing is saved.
            objMySettings.SaveSettings()

            Return True
        End If

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "Main.SynchNonCustomizableSettingsFromDBToLocal", "")
    End Function

    ''' <summary>
    ''' Looks the project up by ListName in the global project dictionary and copies its colour code
    ''' and rate onto objList.Project. An unknown name leaves both values as they were.
    ''' </summary>
    Public Sub UpdateProjectInfo(ByRef objList As cTasksPerProject)
        On Error GoTo ERR_RTN

        Dim objProject As Global.PeldeNor.PersonalTimeSheetCommon.cProject

        If objGlobalSettings.Projects.dicList.ContainsKey(objList.Project.ListName) Then
            objProject = objGlobalSettings.Projects.dicList(objList.Project.ListName)

            objList.Project.intColorCode = objProject.ColorCode
            objList.Project.Rate = objProject.Rate
        End If
        objProject = Nothing

        Exit Sub
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "UpdateProjectInfo", "")
    End Sub

    ''' <summary>
    ''' The task key is the project name joined directly to the activity name with no separator, so
    ''' project "Alpha" with activity "Dev" looks up "AlphaDev". A missing key leaves Rate
    ''' unchanged.
    ''' </summary>
    Public Sub UpdateTaskInfo(ByRef objTasksClient As cTasksClient, ByVal strProject As String)
        On Error GoTo ERR_RTN

        Dim objTask As cTask

        If objGlobalSettings.Tasks.dicList.ContainsKey(strProject & objTasksClient.Activity) Then
            objTask = objGlobalSettings.Tasks.dicList(strProject & objTasksClient.Activity)

            objTasksClient.Rate = objTask.Rate
        End If
        objTask = Nothing

        Exit Sub
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "UpdateTaskInfo", "")
    End Sub

    ''' <summary>
    ''' Formats a value to two decimals using regional defaults. An empty input gives "0.00", text
    ''' that CDec cannot parse comes back unchanged, and "12.5" gives "12.50" where '.' is the
    ''' decimal separator.
    ''' </summary>
    Public Function GetFormattedNumberCurrency(ByVal strValue As String) As String
        On Error GoTo ERR_RTN

        Dim strRet As String = "", strResult As String

        If strValue <> "" Then
            ' From here on, errors no longer jump to ERR_RTN. The Err check below detects a failed
            ' conversion instead.
            On Error Resume Next
            strRet = FormatNumber(CDec(strValue), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            If Err.Number <> 0 Then
                strRet = strValue
            End If
        Else
            strRet = "0.00"
        End If

        strResult = strRet
        GetFormattedNumberCurrency = strResult

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "SearchData.GetFormattedNumberCurrency", "")
    End Function

    ''' <summary>
    ''' Returns the number of days in a month. February's length depends on the current year from
    ''' Now: a year divisible by 4 gives 29, otherwise 28. Any value outside the listed months,
    ''' including 0 or 13, reaches Case Else and returns 30.
    ''' </summary>
    Public Function TotalDays(ByVal intMonth As Integer) As Integer

        On Error Resume Next

        Select Case intMonth
            Case 1, 3, 5, 7, 8, 10, 12
                TotalDays = 31
            Case 2
                If Year(Now) Mod 4 = 0 Then
                    TotalDays = 29
                Else
                    TotalDays = 28
                End If
            Case Else
                TotalDays = 30
        End Select
        Err.Clear()

    End Function

    ''' <summary>
    ''' Maps a custom field's declared type to a VariantType, using the same type names as
    ''' AssignSafeValue: Currency, Numeric to Long, Date/Time to Date, Yes/No to Boolean, anything
    ''' else to String. Underscores become spaces before the lookup, so "Cost_Center" finds "Cost
    ''' Center". An unknown field returns String.
    ''' </summary>
    Public Function GetCustomFieldDataType(ByVal OutlookField As String) As VariantType
        On Error GoTo ERR_RTN

        Dim strType As String = ""
        Dim outField As String = ""

        outField = Replace(OutlookField, "_", " ")

        If objMySettings.objCustomFields.dicList.ContainsKey(outField) Then
            Dim objCustom As cCustomField, strMsg As String = ""

            ' A failed dictionary read is ignored and leaves objCustom as Nothing, which falls to
            ' the String branch.
            On Error Resume Next
            objCustom = objMySettings.objCustomFields.dicList(outField)
            Err.Clear()
            If Not objCustom Is Nothing Then
                ' When the stored name differs from the key after trimming and lower-casing, no
                ' branch assigns a result, so the enum's default 0 (VariantType.Empty) is
                ' returned.
                If (Trim(LCase(objCustom.Name))) = (Trim(LCase(outField))) Then
                    If (objCustom.Type = "Currency") Then
                        GetCustomFieldDataType = VariantType.Currency
                    ElseIf (objCustom.Type = "Numeric") Then
                        GetCustomFieldDataType = VariantType.Long
                    ElseIf (objCustom.Type = "Date/Time") Then
                        GetCustomFieldDataType = VariantType.Date
                    ElseIf (objCustom.Type = "Yes/No") Then
                        GetCustomFieldDataType = VariantType.Boolean
                    Else
                        GetCustomFieldDataType = VariantType.String
                    End If
                End If
            Else
                GetCustomFieldDataType = VariantType.String
            End If
        Else
            GetCustomFieldDataType = VariantType.String
        End If
        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "CommonFunctions.GetCustomFieldDataType", "")
    End Function

    ''' <summary>
    ''' Tears down shared state in order. It closes the progress dialog, drops the settings, shuts
    ''' the RDO session, releases and clears ounCurrNameSpace and oua, and then shuts Redemption.
    ''' Resume Next lets every later step run even if an earlier one fails.
    ''' </summary>
    Public Sub subEnd()
        On Error Resume Next

        EndProgressDialog()

        objMySettings = Nothing

        subShutdownRdoSession()

        ReleaseCOMObject(ounCurrNameSpace)
        ounCurrNameSpace = Nothing

        ReleaseCOMObject(oua)
        oua = Nothing

        RedemptionLoaded = Nothing
        subShutdownRedemption()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Turns every backslash into '*', so "Inbox\Projects" becomes "Inbox*Projects".
    ''' </summary>
    Public Function EncodeFolderPath(ByVal strPath As String) As String
        On Error Resume Next
        EncodeFolderPath = Replace(strPath, "\", "*")
    End Function

    ''' <summary>
    ''' Matches the resource file name case-insensitively to one of four embedded text resources.
    ''' Any other name returns "".
    ''' </summary>
    Public Function ExtractResourceTextContent(ByVal strRescID As String) As String
        On Error GoTo ERR_RTN
        Dim strRet As String = ""

        Select Case UCase(strRescID)

            Case Is = "NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.TXT"
                strRet = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.ToString

            Case Is = "NOTIFY_MANAGER_WHEN_REPORT_DELETED.TXT"
                strRet = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_REPORT_DELETED.ToString

            Case Is = "NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.TXT"
                strRet = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.ToString

            Case Is = "PRINT_TEMPLATE.TXT"
                strRet = My.Resources.CommonResource.PRINT_TEMPLATE.ToString
        End Select

        Return strRet

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "Global.ExtractResourceTextContent", "")
    End Function

    ''' <summary>
    ''' Replaces database nulls with a typed default. The default type Char is handled like String,
    ''' and DBNull gives "", 0 or False by type. For numeric types, a non-numeric input becomes 0,
    ''' and a numeric one is returned as passed without conversion, so "5" stays the string "5".
    ''' Types not listed return Nothing.
    ''' </summary>
    Public Function fNZ(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.Char, Optional ByVal dbFormat As Boolean = False) As Object
        On Error GoTo ERR_RTN

        Select Case intDataType
            Case VariantType.String, VariantType.Char
                If IsDBNull(varValue) Then
                    fNZ = ""
                Else
                    fNZ = CStr(varValue)
                End If
            Case VariantType.Short, VariantType.Integer, VariantType.Double, VariantType.Currency, VariantType.Decimal, VariantType.Byte, VariantType.Long
                If IsDBNull(varValue) Then
                    fNZ = 0
                Else
                    If Not IsNumeric(varValue) Then
                        varValue = 0
                    End If
                    fNZ = varValue
                End If

            Case VariantType.Date
                ' A DBNull date assigns nothing, so the function returns Nothing whatever dbFormat
                ' is.
                If Not IsDBNull(varValue) Then
                    If IsDate(varValue) Then
                        ' Year 1 is the default Date value, so such a date is treated as unset and
                        ' returns DBNull.Value or Nothing depending on dbFormat.
                        If Year(CDate(varValue)) = 1 Then
                            fNZ = GetNullObject(dbFormat)
                        Else
                            fNZ = varValue
                        End If
                    Else
                        fNZ = GetNullObject(dbFormat)
                    End If
                End If

            Case VariantType.Boolean
                If IsDBNull(varValue) Then
                    fNZ = False
                Else
                    ' Any value CBool rejects, such as "abc", is turned into False instead of
                    ' raising an error.
                    On Error Resume Next
                    fNZ = CBool(varValue)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        fNZ = False
                    End If
                End If

        End Select

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "DB.NullSafeValue", "")
    End Function

    ''' <summary>
    ''' Gives DBNull.Value when the result is meant for a database write, and Nothing otherwise.
    ''' </summary>
    Public Function GetNullObject(ByVal dbFormat As Boolean) As Object
        If dbFormat Then
            Return System.DBNull.Value
        Else
            Return Nothing
        End If
    End Function

    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
        On Error Resume Next

        Dim strFolder As String


        ' All settings live under HKEY_CURRENT_USER\Software\PeldeNor\PTO, with a non-empty section
        ' as a subkey. Errors are ignored.
        If strSection = "" Then
            strFolder = "Software\PeldeNor\PTO"
        Else
            strFolder = "Software\PeldeNor\PTO\" & strSection
        End If

        ' Builds the key path the same way as ReadSettingFromRegistry, so a value written under a
        ' section is found only by reading with that same section.
        WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFolder, strFieldName, strValue)

        Exit Sub
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "WriteSettingToRegistry", "")
    End Sub

    ''' <summary>
    ''' An empty stored value and a missing value both return byDefaultVal. For example, a missing
    ''' field read with default "1" returns "1".
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
        On Error Resume Next

        Dim strTmp As String
        Dim strFolder As String

        If strSection = "" Then
            strFolder = "Software\PeldeNor\PTO"
        Else
            strFolder = "Software\PeldeNor\PTO\" & strSection
        End If

        strTmp = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFolder, strFieldName, "")
        If strTmp = "" Then strTmp = byDefaultVal

        ReadSettingFromRegistry = strTmp
        Err.Clear()

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "ReadSettingFromRegistry", "")
    End Function

    ''' <summary>
    ''' Removes at most one trailing '/' or '\', so a path ending in two backslashes keeps one. An
    ''' empty string comes back empty.
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
        On Error Resume Next
        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            fncClearEndSlash = Left(strPath, Len(strPath) - 1)
        Else
            fncClearEndSlash = strPath
        End If
        Err.Clear()
    End Function

    ''' <summary>
    ''' Randomize reseeds from the system timer on every call. Because Rnd is below 1, Int gives
    ''' values from Lowerbound up to Upperbound - 1, so (1, 7) yields 1 through 6. The return type
    ''' is undeclared, so the result is an Object.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Long, ByVal Upperbound As Long)
        Randomize()
        GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function

    ''' <summary>
    ''' Late-bound move for any object with top, left, width and height members. A width or height
    ''' of 0 means "leave unchanged", so this method cannot set a size of zero.
    ''' </summary>
    Public Sub MoveControl(ByRef objControl As Object, ByVal intLeft As Long, ByVal intTop As Long, Optional ByVal intWidth As Long = 0, Optional ByVal intHeight As Long = 0)
        With objControl
            .top = intTop
            .left = intLeft
            If intWidth <> 0 Then .width = intWidth
            If intHeight <> 0 Then .height = intHeight
        End With
    End Sub

    ''' <summary>
    ''' Refills a combo or list from the dictionary's Values while keeping the current choice. It
    ''' first reads SelectedValue and, if the control lacks that member, falls back to Text, then
    ''' restores the choice through the same member. An empty choice is not restored, and
    ''' AddEmptyItem appends a single space as the last item.
    ''' </summary>
    Public Sub subAddToComboOrList_Item(ByRef cmbCombo As Object, ByVal dicList As Object, Optional ByVal AddEmptyItem As Boolean = False)

        Dim strSelected As String, strItem As Object
        Dim blIsText As Boolean

        On Error Resume Next

        strSelected = cmbCombo.SelectedValue
        If Err.Number Then
            strSelected = cmbCombo.Text
            Err.Clear()
            blIsText = True
        End If

        cmbCombo.Items.Clear()
        For Each strItem In dicList.Values
            cmbCombo.Items.Add(CStr(strItem))
        Next

        If AddEmptyItem Then
            cmbCombo.Items.Add(" ")
        End If

        If Not strSelected = "" Then
            If blIsText Then
                cmbCombo.Text = strSelected
            Else
                cmbCombo.SelectedValue = strSelected
            End If
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Works the same way as subAddToComboOrList_Item, except the items come from the dictionary's
    ''' Keys.
    ''' </summary>
    Public Sub subAddToComboOrList(ByRef cmbCombo As Object, ByVal dicList As Object, Optional ByVal AddEmptyItem As Boolean = False)

        Dim strSelected As String, strItem As Object
        Dim blIsText As Boolean

        On Error Resume Next

        strSelected = cmbCombo.SelectedValue
        If Err.Number Then
            strSelected = cmbCombo.Text
            Err.Clear()
            blIsText = True
        End If

        cmbCombo.Items.Clear()
        For Each strItem In dicList.Keys
            cmbCombo.Items.Add(CStr(strItem))
        Next

        If AddEmptyItem Then
            cmbCombo.Items.Add(" ")
        End If

        If Not strSelected = "" Then
            If blIsText Then
                cmbCombo.Text = strSelected
            Else
                cmbCombo.SelectedValue = strSelected
            End If
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Keeps only digits (character codes 48 to 57) and Backspace (8). Any other key is blanked
    ''' before the text box receives it.
    ''' </summary>
    Public Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
        On Error Resume Next

        Dim intKeyAsc As Long

        intKeyAsc = Asc(KeyChar)
        If (intKeyAsc < 48 Or intKeyAsc > 57) And (intKeyAsc <> 8) Then
            KeyChar = ""
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Accepts the same keys as AllowOnlyNumericInTextBox plus '-' (45).
    ''' </summary>
    Public Sub AllowOnlyNumericAndMinusInTextBox(ByRef KeyChar As Char)
        On Error Resume Next

        Dim intKeyAsc As Long

        intKeyAsc = Asc(KeyChar)
        If (intKeyAsc < 48 Or intKeyAsc > 57) And (intKeyAsc <> 8) And (intKeyAsc <> 45) Then
            KeyChar = ""
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Accepts digits, Backspace and '.' (46). It always uses '.', whatever the culture's decimal
    ''' separator.
    ''' </summary>
    Public Sub AllowOnlyDoubleInTextBox(ByRef KeyChar As Char)
        On Error Resume Next

        Dim intKeyAsc As Long

        intKeyAsc = Asc(KeyChar)
        If (intKeyAsc < 48 Or intKeyAsc > 57) And (intKeyAsc <> 8) And (intKeyAsc <> 46) Then
            KeyChar = ""
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Returns a "Personal TimeSheet" folder under Documents, ending in a backslash, and creates it
    ''' if it is missing. fncClearEndSlash prevents a doubled backslash at the join.
    ''' </summary>
    Public Function getMyTimeSheetSPFolder() As String
        Dim strPath As String = ""
        On Error GoTo ERR_RTN

        strPath = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\Personal TimeSheet\"
        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then My.Computer.FileSystem.CreateDirectory(strPath)
        Return strPath

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "mGlobal.getMyTimeSheetSPFolder", "")
    End Function

    ''' <summary>
    ''' Works like getMyTimeSheetSPFolder, but for the folder named by OLAP_STATISTICS_FOLDERNAME.
    ''' </summary>
    Public Function getLocalOLAPDB() As String
        Dim strPath As String = ""
        On Error GoTo ERR_RTN

        strPath = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\" & OLAP_STATISTICS_FOLDERNAME & "\"
        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then My.Computer.FileSystem.CreateDirectory(strPath)
        getLocalOLAPDB = strPath

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "mGlobal.getLocalOLAPDB", "")
    End Function

    ''' <summary>
    ''' Returns the text after the first '.', or the whole string when there is none. "12.75" gives
    ''' "75" and "12" gives "12".
    ''' </summary>
    Public Function GetRightOfDecimal(ByVal strNumber As String) As String
        On Error GoTo ERR_RTN

        Dim strRet As String
        Dim intPos As Integer

        strRet = strNumber
        intPos = InStr(strRet, ".")
        If intPos > 0 Then
            strRet = Right(strRet, Len(strRet) - intPos)
        End If
        GetRightOfDecimal = strRet

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "frmHours.GetRightOfDecimal", "")
    End Function

    ''' <summary>
    ''' Returns the text before the first '.'. "12.75" gives "12", ".5" gives "", and a string with
    ''' no '.' comes back whole.
    ''' </summary>
    Public Function GetLeftOfDecimal(ByVal strNumber As String) As String
        On Error GoTo ERR_RTN

        Dim strRet As String
        Dim intPos As Integer

        strRet = strNumber
        intPos = InStr(strRet, ".")
        If intPos > 0 Then
            strRet = Left(strRet, intPos - 1)
        End If
        GetLeftOfDecimal = strRet

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "frmHours.GetLeftOfDecimal", "")
    End Function

    Public Sub subSendMessage(ByVal strMessage As String)
        Dim strPipeName As String = ""

        strPipeName = "PeldeNor.PTOC"

        ' Targets the local pipe "PeldeNor.PTOC". When no server connects within 2000 ms, the
        ' message is dropped without error.
        Using pipeClient As New NamedPipeClientStream(".", strPipeName, PipeDirection.Out, PipeOptions.Asynchronous)
            Try
                pipeClient.Connect(2000)
            Catch ex As Exception
                Exit Sub
            End Try

            ' Disposing the writer flushes the single line before the pipe stream is closed by the
            ' outer Using.
            Using sw As New StreamWriter(pipeClient)
                sw.WriteLine(strMessage)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Divides by 60, rounds to two decimals and keeps the digits before the culture's decimal
    ''' separator. For example, 135 minutes gives 2.25 and returns "2".
    ''' </summary>
    Public Function GetHourPartFromHoursMinutes(ByVal intMinutes As Integer) As String
        On Error GoTo ERR_RTN

        Dim strRet As String
        Dim dblHours As Double
        Dim intPos As Integer
        Dim strDecimalSep As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        If strDecimalSep = "" Then strDecimalSep = "."
        dblHours = FormatNumber(intMinutes / 60, 2)
        intPos = InStr(CStr(dblHours), strDecimalSep)
        If intPos > 0 Then
            strRet = Left(CStr(dblHours), intPos - 1)
        Else
            strRet = CStr(dblHours)
        End If
        Return strRet

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "CaseForm.GetHourPartFromHoursMinutes", "")
    End Function

    ''' <summary>
    ''' Returns the leftover minutes after whole hours, computed from the two-decimal hour value.
    ''' For example, 135 gives 2.25, then ".25", then 0.25 * 60 = 15, so "15". The rounding can
    ''' shift the result: 100 gives 1.67, then 0.67 * 60 = 40.2, stored as 40.
    ''' </summary>
    Public Function GetMinutesPartFromHoursMinutes(ByVal intMinutes As Integer) As String
        On Error GoTo ERR_RTN

        Dim strRet As String
        Dim dblHours As Double
        Dim intPos As Integer
        Dim lngMinutes As Long
        Dim strDecimalSep As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        If strDecimalSep = "" Then strDecimalSep = "."
        dblHours = FormatNumber(intMinutes / 60, 2)
        intPos = InStr(CStr(dblHours), strDecimalSep)
        If intPos > 0 Then
            ' The separator is kept at the front so that CDbl reads the remainder as a fraction.
            strRet = Right(CStr(dblHours), Len(CStr(dblHours)) - intPos + 1)
        Else
            strRet = "0"
        End If
        lngMinutes = CDbl(strRet) * 60
        Return CStr(lngMinutes)

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "CaseForm.GetMinutesPartFromHoursMinutes", "")
    End Function

    ''' <summary>
    ''' Parses a date in one of three ways. Tab-separated text is read as year, month, day, hour and
    ''' minute, with seconds set to zero. Otherwise it tries CDate under the current culture, and
    ''' then GetCuluturedDate.
    ''' </summary>
    Public Function StringToDate(ByVal strDate As String) As Date
        On Error GoTo ERR_RTN

        Dim arrParts() As String

        On Error Resume Next
        arrParts = Split(strDate, vbTab)
        ' UBound greater than 1 means at least three tab-separated parts.
        If UBound(arrParts) > 1 Then
            Err.Clear()
            On Error Resume Next
            StringToDate = New DateTime(CInt(Trim(arrParts(0))), CInt(Trim(arrParts(1))), CInt(Trim(arrParts(2))), CInt(Trim(arrParts(3))), CInt(Trim(arrParts(4))), 0)
        Else
            If IsDate(strDate) Then
                StringToDate = CDate(strDate)
            Else
                StringToDate = GetCuluturedDate(strDate)
            End If
        End If

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "mMain.StringToDate", "")
    End Function

    ''' <summary>
    ''' Reads BillableHours both as text and as a number. Only when the text is empty and the number
    ''' is 0 does it write the default from GetDefaultBillableHours, stored as a string. Failed
    ''' reads are ignored and leave "" and 0, so an item without the field gets the default.
    ''' </summary>
    Public Sub DefaultBillableHours(ByRef objItem As Object, ByVal objFields As Object)
        On Error GoTo ERR_RTN

        Dim strBillable As String
        Dim lngBillable As Long

        On Error Resume Next
        strBillable = GetFieldValueFromItem(objItem, "BillableHours", VariantType.String, False)
        lngBillable = GetFieldValueFromItem(objItem, "BillableHours", VariantType.Long, False)
        Err.Clear()
        On Error GoTo ERR_RTN

        If strBillable = "" And lngBillable = 0 Then
            lngBillable = GetDefaultBillableHours(objItem)
            subSetUserDefinedFieldValue(objFields, "BillableHours", CStr(lngBillable), VariantType.String, False, False)
        End If

        Exit Sub
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "Main.DefaultBillableHours", "")
    End Sub

    ''' <summary>
    ''' Does the same as DefaultBillableHours, but reads and writes the field through the RDO
    ''' helpers.
    ''' </summary>
    Public Sub DefaultBillableHoursRDO(ByRef objItem As Object, ByVal objFields As Object)
        On Error GoTo ERR_RTN

        Dim strBillable As String
        Dim lngBillable As Long

        On Error Resume Next
        strBillable = GetFieldValueFromItemRDO(objItem, "BillableHours", VariantType.String, False)
        lngBillable = GetFieldValueFromItemRDO(objItem, "BillableHours", VariantType.Long, False)
        Err.Clear()
        On Error GoTo ERR_RTN

        If strBillable = "" And lngBillable = 0 Then
            lngBillable = GetDefaultBillableHours(objItem)
            subSetUserDefinedFieldValueRDO(objFields, "BillableHours", CStr(lngBillable), VariantType.String, False, False)
        End If

        Exit Sub
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "Main.DefaultBillableHoursRDO", "")
    End Sub

    ''' <summary>
    ''' Chooses the default by a substring match on the upper-cased message class. Task items use
    ''' TotalWork when WhichWorkFieldToUseForTaskItem is nonzero and ActualWork otherwise.
    ''' Appointment classes, and the listed OLE class, use Duration. Any other class, or a failed
    ''' property read, returns 0.
    ''' </summary>
    Public Function GetDefaultBillableHours(ByRef objItem As Object) As Long
        Dim lngRet As Long
        Dim strMsgClass As String

        On Error Resume Next
        strMsgClass = UCase(objItem.MessageClass)
        Err.Clear()

        On Error Resume Next
        If InStr(strMsgClass, "IPM.TASK") > 0 Then
            If objMySettings.WhichWorkFieldToUseForTaskItem <> 0 Then
                lngRet = objItem.TotalWork
            Else
                lngRet = objItem.ActualWork
            End If
        ElseIf InStr(strMsgClass, "IPM.APPOINTMENT") > 0 Or InStr(strMsgClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
            On Error Resume Next
            lngRet = objItem.Duration
        End If

        Return lngRet

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "Main.GetDefaultBillableHours", "")
    End Function

    ''' <summary>
    ''' Dates that IsEmptyDate reports as empty become "" instead of a year-month-day string.
    ''' </summary>
    Public Function SafeDateStringValue(ByVal dtDate As Date) As String
        On Error Resume Next

        Dim strRet As String

        If IsEmptyDate(dtDate) Then
            strRet = ""
        Else
            strRet = ToTeamTimeSheetDateFormat(dtDate)
        End If
        Return strRet
    End Function

    ''' <summary>
    ''' Writes year-month-day with '-' and no zero padding, so single-digit months and days take one
    ''' digit. FromTeamTimeSheetDateFormat reads this form back.
    ''' </summary>
    Public Function ToTeamTimeSheetDateFormat(ByVal dtDate As Date) As String
        Dim strRet As String
        On Error GoTo ERR_RTN

        strRet = Year(dtDate) & "-" & Month(dtDate) & "-" & DateAndTime.Day(dtDate)
        Return strRet

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "Global.ToTeamTimeSheetDateFormat", "")
    End Function

    Public Function GetDateFromString(ByVal strDate As String) As Date
        Return FromTeamTimeSheetDateFormat(strDate)
    End Function

    ''' <summary>
    ''' Splits on '-' and needs at least three parts. DateSerial rolls out-of-range parts over, so
    ''' month 13 moves into the next year. Blank input, or fewer than three parts, returns the
    ''' default Date value.
    ''' </summary>
    Public Function FromTeamTimeSheetDateFormat(ByVal strDate As String) As Date
        On Error GoTo ERR_RTN

        Dim arrDate As Object

        If Trim(strDate) <> "" Then
            arrDate = Split(strDate, "-")
            If UBound(arrDate) > 1 Then
                Return DateSerial(arrDate(0), arrDate(1), arrDate(2))
            End If
        End If

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "Global.FromTeamTimeSheetDateFormat", "")
    End Function

    ''' <summary>
    ''' Converts text to the custom field's type through fNZ, using the same type names as
    ''' GetCustomFieldDataType. An empty value gives 0 for Currency or Numeric, Nothing for
    ''' Date/Time and False for Yes/No. A numeric string such as "12" is returned unchanged, as is
    ''' any text-typed value.
    ''' </summary>
    Public Function AssignSafeValue(ByVal objCustomField As cCustomField, ByVal strValue As String) As Object
        On Error GoTo ERR_RTN

        Dim varRet As Object = Nothing

        Select Case objCustomField.Type
            Case "Currency"
                varRet = fNZ(strValue, VariantType.Currency)
            Case "Numeric"
                varRet = fNZ(strValue, VariantType.Long)
            Case "Date/Time"
                varRet = fNZ(strValue, VariantType.Date)
            Case "Yes/No"
                varRet = fNZ(strValue, VariantType.Boolean)
            Case Else
                varRet = strValue
        End Select
        Return varRet

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "OutlookSettings.AssignSafeValue", "")
    End Function

    ''' <summary>
    ''' Reads tpoShowDurationIn from the global settings on each call. A nonzero value labels the
    ''' number as hours, otherwise as minutes. The number itself is not converted, so 90 becomes "90
    ''' Mins".
    ''' </summary>
    Public Function GetBillableValueAndCaption(ByVal BillableHours As Double) As String
        On Error GoTo ERR_RTN

        Dim strRet As String = " Mins"

        If objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer) <> 0 Then
            strRet = " Hrs"
        End If
        strRet = BillableHours & strRet
        Return strRet

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "TaskData.GetBillableValueAndCaption", "")
    End Function

    ''' <summary>
    ''' Uses the same unit test as GetBillableValueAndCaption and appends the unit in parentheses,
    ''' so "Billable" becomes "Billable (Hrs)".
    ''' </summary>
    Public Function GetBillableCaption(ByVal strField As String) As String
        On Error GoTo ERR_RTN

        Dim strRet As String = " (Mins)"

        If objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer) <> 0 Then
            strRet = " (Hrs)"
        End If
        strRet = strField & strRet
        Return strRet

        Exit Function
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "TaskData.GetBillableCaption", "")
    End Function

    ''' <summary>
    ''' Shows a tray balloon only when fPopupMessage exists. Otherwise the message is dropped with
    ''' no error.
    ''' </summary>
    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "Personal TimeSheet Common Library")
        On Error GoTo ERR_RTN

        If Not fPopupMessage Is Nothing Then
            fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
        End If

        Exit Sub
ERR_RTN:
        subGlobalErrorHandler(Err, Erl, "SettingsData.PopupMessage", "")
    End Sub

End Module
