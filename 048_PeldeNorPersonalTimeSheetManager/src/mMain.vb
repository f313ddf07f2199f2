' Starts from the command line, picks an administration section from it, sets up the Outlook
' session and the settings objects, and shows the matching form modally. Main parses the arguments
' into a section number and the current user's name and e-mail, then loads local settings. For the
' migration section it opens the database settings form directly; for other sections it first
' loads global settings from the database and then calls subLoadSection. subEnd releases
' connections, COM objects and the settings globals after the form closes.
' UpdateProjectCodesToLocalSettings copies project color codes from the global project list onto a
' task list, building global settings first if needed.
Imports System.Xml.XPath

Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Imports PeldeNor.PersonalTimeSheetCommon

Public Module mMain
    Public Const TOOLBARNAME As String = "Personal TimeSheet Manager Process"

    Sub Main()
        On Error GoTo ErrorHandler

        Application.EnableVisualStyles()

        Dim enuAdminSection As eAdminSections

        Dim strCommand As String = Command()

        ' With no arguments the program exits without setting anything up.
        If strCommand = "" Then
            Exit Sub
        End If

        ' "*" in the text becomes a space and "||" separates the fields, so "3||nameEnc||mailEnc"
        ' yields section 3 followed by the encoded user name and e-mail. Fewer than three fields
        ' raises an index error that goes to ErrorHandler.
        strCommand = Replace(strCommand, "*", " ")
        Dim ArgList
        ArgList = Split(strCommand, "||")

        strCurrentUserName = DecodeValue(fNZ(ArgList(1), vbChar, False))
        strCurrentUserEmail = DecodeValue(fNZ(ArgList(2), vbChar, False))
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

        On Error GoTo ErrorHandler
        Bit64App = IsOutlook64Bit()

        'Check if the first argument is a number.
        If IsNumeric(ArgList(0)) Then
            ' A non-numeric first field skips all setup and goes straight to subEnd.
            showProgressDialog()

            ' The numeric text converts implicitly to the eAdminSections value.
            enuAdminSection = ArgList(0)

            PopulatedOutlookPredefinedFieldsDictionary()
            StartRdoSession(False)

            objMySettings = New cMySettings()

            objMySettings.ReadSettings(True)

            'Create Global SETTINGS here because are needed by some of the sub modules:
            objGlobalSettings = New cDBSettings()
            objUISettings = New cUISettings()

            'Logic for opening DB configurations pane when first configuring
            'The fact that DBConnectionString is empty most times is sufficient
            Dim blnFirstTimeDBAccess As Boolean

            ' A blank connection string marks first-time database access, and in that case a "0"
            ' message is sent after global settings load.
            If Trim(objMySettings.DBConnectionString) = "" Then
                blnFirstTimeDBAccess = True
            End If

            Select Case enuAdminSection
                ' The migration section skips LoadGlobalSettings and opens the database settings
                ' form directly.
                Case eAdminSections.asMigrateLocalDBToServer
                    EndProgressDialog()
                    objGlobalSettings = Nothing 'This is to force Rebuild of GlolbalSettings
                    subLoadSection(enuAdminSection)
                ' For asHubspot nothing is loaded and no form is shown.
                Case eAdminSections.asHubspot
                Case Else
                    If objGlobalSettings.LoadGlobalSettings(False) Then
                        'Sync Non-Customizable Settings for minor version changes
                        SynchNonCustomizableSettingsFromDBToLocal()
                        If blnFirstTimeDBAccess = True Then
                            subSendMessage("0")
                        End If
                        If blnFirstTimeDBAccess = True And enuAdminSection = eAdminSections.asMigrateLocalDBToServer Then
                            'DO NOTHING HERE
                        Else
                            EndProgressDialog()

                            subLoadSection(enuAdminSection)
                        End If
                    Else
                        ' When global settings fail to load, no form opens and only a message
                        ' naming the database is sent.
                        Dim dbName = GetDatabaseName()
                        subSendMessage(dbName + " is Offline or Not Accessible at this point! Check 'Projects Data Source' for more information")
                    End If
            End Select

        End If

        ' Reached after every path that raises no error, so cleanup runs once the modal form has
        ' closed.
        subEnd()

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Main", "")
    End Sub


    Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
        On Error GoTo ErrorHandler

        ' The requested section is stored in the shared iAdminSections before the form is built,
        ' because all three list-manager sections use the same frmManagerList.
        iAdminSections = iLocalAdminSections
        ' Declared as Object so that SearchMode, TopMost and ShowDialog are bound late, at run
        ' time, across the different form classes.
        Dim obj As Object = Nothing

        Select Case iLocalAdminSections
            Case eAdminSections.asListManagerList, eAdminSections.asListManagerProjects, eAdminSections.asListManagerMembers
                obj = New frmManagerList()
            Case eAdminSections.asTemplates
                obj = New frmTemplates()
            Case eAdminSections.asSearchTasks
                obj = New frmSearch()
                obj.SearchMode = enSearchMode.smTasks
            Case eAdminSections.asSearchTimeSheets
                obj = New frmSearch()
                obj.SearchMode = enSearchMode.smTimeSheets
            Case eAdminSections.asMigrateLocalDBToServer
                blnDBConfigureFromSettings = True
                blnDBConfigureFromClientLook = True
                obj = New frmManagerSettingsDB()
            Case Else
                obj = New frmManagerSettings()
        End Select

        ' ShowDialog blocks until the user closes the form, so Main reaches subEnd only
        ' afterwards.
        If Not obj Is Nothing Then
            obj.TopMost = True

            obj.ShowDialog()
            obj = Nothing
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

    Sub subEnd()
        ' Resume Next lets each release step run even when an earlier one fails, and Err.Clear at
        ' the end drops any error left behind.
        On Error Resume Next

        adcConnection = Nothing
        adcConnectionOLAP = Nothing
        fManagerSettingsDB = Nothing

        Call EndProgressDialog()

        ReleaseCOM(oufApplicationFolder)
        oufApplicationFolder = Nothing

        subShutdownRdoSession()
        subShutdownRedemption()


        objGlobalSettings = Nothing
        objMySettings = Nothing
        objUISettings = Nothing

        Err.Clear()

    End Sub

    Sub UpdateProjectCodesToLocalSettings(ByRef MyProjectsTasks As cTasksPerProjectList)
        On Error GoTo ErrorHandler

        ' Nothing changes unless AddProjectColorCodes is set and intOutlookVersion is at least 12.
        If objMySettings.AddProjectColorCodes Then
            'Get local settings and update the project color code.
            Dim objTaskPerProject As cTasksPerProject
            Dim objLocalProject As cProject
            ' Global settings are created and loaded here when they are not already present.
            If objGlobalSettings Is Nothing Then
                objGlobalSettings = New cDBSettings
                objGlobalSettings.LoadGlobalSettings(False)
            End If
            If Not objGlobalSettings Is Nothing Then
                If intOutlookVersion >= 12 Then

                    ' Projects are matched by ListName, and a task whose project is not in the
                    ' global list keeps its current color code.
                    For Each objTaskPerProject In MyProjectsTasks.dicList.Values
                        If objGlobalSettings.Projects.dicList.ContainsKey(objTaskPerProject.Project.ListName) Then
                            objLocalProject = objGlobalSettings.Projects.dicList(objTaskPerProject.Project.ListName)

                            'Update the project with the official color code..
                            objTaskPerProject.Project.intColorCode = objLocalProject.ColorCode
                        End If
                    Next
                End If
            End If
            objTaskPerProject = Nothing
            objLocalProject = Nothing
        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Main.UpdateProjectCodesToLocalSettings", "")
    End Sub


End Module
