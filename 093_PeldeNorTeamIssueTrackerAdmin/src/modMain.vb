' Runs the admin tool as a launcher driven by its command-line argument. Main reads the argument
' and loads personal and team settings. It then does one of four things: opens one admin section
' by its number, shows the license dialog, or runs one of two common-list mapping flows.
' subLoadSection turns a section number into a modal top-most form, or a direct save for outgoing
' accounts, and LaunchKBMapping runs the knowledge-base mapping form either interactively or
' silently. These routines share globals (objMySettings, objTeamSettings, objUISettings,
' SelectedKey, the mapping dialogs) that Main fills before any section or mapping code runs, and a
' progress dialog opened around the team settings read is closed before each modal window appears.
Imports System.Runtime.InteropServices
Imports PeldeNor.TeamIssueTrackerHelper

Public Module modMain

    ''' <summary>
    ''' Section numbers double as numeric command-line arguments, because Main converts the argument
    ''' with CInt and passes it straight to subLoadSection. The values are not contiguous (there is
    ''' no 2, 3, 8 or 12), and a number with no matching Case in subLoadSection opens nothing.
    ''' </summary>
    Public Enum eAdminSections

        SharePointSettingsList = 0
        AdvancedSettings = 1
        ProblemsList = 4
        StausesList = 5
        CustomLists = 6
        TemplatesManager = 7
        MappingKB = 9
        TechniciansList = 10
        CustomFields = 11
        ParentChildFields = 13
        ServiceLevels = 14
        Companies = 15
        OutgoingAccounts = 16

    End Enum

    Public Const TOOLBARNAME As String = "Team Issue Tracker Admin Process"
    ''' <summary>
    ''' Holds the section most recently passed to subLoadSection; it is written before the form
    ''' opens, so code running while that form is shown sees the current section.
    ''' </summary>
    Public iAdminSections As eAdminSections
    '##SUMMARY ENTRY POINT FUNCTION
    Public Sub Main()

        '##SUMMARY ON ERROR GOTO
        On Error GoTo Main_Error

        Dim strCommand As String = ""

        '##SUMMARY IF COMMAND IS RECEIVED
        Dim enableConfig As Boolean
        Dim intCommand As Integer
        Dim checkSP As Boolean = False

        blnAddinMode = False

        Application.EnableVisualStyles()

        strCommand = Command()
        ' With no argument, Main does no setup at all and goes straight to subEnd.
        If strCommand <> "" Then
            Call InitializeLanguagePhrases()

            Bit64App = mOutlookCode.IsOutlook64Bit()


            objMySettings = New cMySettings
            objTeamSettings = New cTeamSettings

            ' Personal settings are read first because the site URL checked next comes from them;
            ' team settings are read only later.
            objMySettings.ReadSettings()

            objUISettings = New cUISettings

            ' Without a site URL the SharePoint settings section opens whatever the argument was,
            ' and the run ends there.
            If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then
                enableConfig = True
                subLoadSection(eAdminSections.SharePointSettingsList)
                subEnd()
                Exit Sub
            End If

            ' The argument "0" is handled here, before the progress dialog and the team settings
            ' read, so the SharePoint settings can still be edited when that read would fail.
            If IsNumeric(strCommand) Then
                intCommand = CInt(strCommand)
                If intCommand = eAdminSections.SharePointSettingsList Then
                    subLoadSection(intCommand)
                    subEnd()
                    Exit Sub
                End If
            End If

            showProgressDialog()

            ' If ReadSettingsData returns False, none of the branches below run and Main falls
            ' through to subEnd.
            checkSP = objTeamSettings.ReadSettingsData()
            If checkSP Then

                ' Created again after the team settings read, replacing the instance made before
                ' it.
                objUISettings = New cUISettings

                If IsNumeric(strCommand) Then
                    intCommand = CInt(strCommand)
                    If enableConfig And intCommand = eAdminSections.SharePointSettingsList Then

                    Else

                        ' The progress dialog closes before the modal section form; for example
                        ' the argument "7" reaches subLoadSection as TemplatesManager and opens
                        ' frmTemplates.
                        EndProgressDialog()
                        subLoadSection(intCommand)

                    End If
                    EndProgressDialog()
                Else


                    'Tries to register the license
                    If InStr(strCommand, "Register") > 0 Then

                        ' InStr makes this a substring match, so any argument containing
                        ' "Register" shows the license dialog, and this test wins over the mapping
                        ' keywords below.
                        EndProgressDialog()
                        Dim objLicense As fLicense
                        objLicense = New fLicense
                        objLicense.ShowDialog()

                    Else
                        Dim blnNewConfig As Boolean = False

                        Dim objConfigureList As cConfiguredList
                        objConfigureList = New cConfiguredList


                        'Launches Mapping of a common List
                        If InStr(strCommand, "MappingMode") > 0 Then

                            Dim arrParams
                            arrParams = Split(strCommand, "|")
                            ' Each pass starts with fresh connection and list objects and shows
                            ' the common-list chooser again; the loop ends only when the chooser
                            ' closes with SelectedKey empty.
                            Do While True

                                objSharePoint = New cSharePointConnection
                                objSelectedConfigureList = New cConfiguredList
                                objConfigureList = New cConfiguredList

                                fCommonList = New fChooseCommonLists


                                ' This also closes a progress dialog left open by an earlier pass
                                ' whose key found no stored list.
                                EndProgressDialog()
                                fCommonList.TopMost = True
                                fCommonList.ShowDialog()

                                If SelectedKey <> "" Then

                                    fChooseList = New fChooseSharePointList
                                    showProgressDialog()
                                    ' "NEW" keeps the blank cConfiguredList made at the top of the
                                    ' pass, so the Is Nothing test below passes and the dialog
                                    ' starts from site and list selection. Any other key is looked
                                    ' up, and a key with no stored list shows nothing in this
                                    ' pass.
                                    If SelectedKey <> "NEW" Then
                                        blnNewConfig = False
                                        objConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)

                                        objSelectedConfigureList = objConfigureList
                                    Else
                                        blnNewConfig = True
                                    End If

                                    If Not objConfigureList Is Nothing Then

                                        fCommonMappingDialog = New fCommonMappings

                                        fCommonMappingDialog.ConfigureListSetting = objConfigureList

                                        fCommonMappingDialog.LoadForm(blnNewConfig)
                                        fCommonMappingDialog.TopMost = True

                                        EndProgressDialog()

                                        If SelectedKey = "NEW" Then

                                            ' When SelectSiteList returns False, the dialog is
                                            ' hidden and released instead of being shown.
                                            If fCommonMappingDialog.SelectSiteList(blnNewConfig) = False Then
                                                fCommonMappingDialog.Visible = False
                                                fCommonMappingDialog = Nothing
                                            End If
                                        Else
                                            fCommonMappingDialog.ShowDialog()

                                        End If
                                    End If
                                End If


                                fCommonList = Nothing
                                If SelectedKey = "" Then
                                    Exit Do
                                End If

                                ' Cleared so the next chooser pass starts with no selection.
                                SelectedKey = ""
                            Loop
                        ElseIf InStr(strCommand, "OpenMappingsForParticularList") > 0 Then

                            ' Expects an argument like "OpenMappingsForParticularList|key|field",
                            ' where parts 1 and 2 go through DecodeValue; with fewer than three
                            ' parts the index fails and control jumps to Main_Error.
                            Dim arrParams
                            arrParams = Split(strCommand, "|")
                            Dim FieldNameRequested As String = ""
                            SelectedKey = DecodeValue(arrParams(1))

                            FieldNameRequested = DecodeValue(arrParams(2))

                            If SelectedKey <> "" Then
                                blnNewConfig = False
                                ' A key with no stored list makes Main return at once without
                                ' opening the dialog.
                                objConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
                                If objConfigureList Is Nothing Then Exit Sub
                                objSelectedConfigureList = objConfigureList
                                CommonConfiguredLists = getSelectedCommonMapping()

                                fCommonMappingDialog = New fCommonMappings

                                fCommonMappingDialog.ConfigureListSetting = objConfigureList
                                ' The requested field is set before LoadForm, so the form has it
                                ' while loading.
                                fCommonMappingDialog.FieldNameRequested = FieldNameRequested
                                fCommonMappingDialog.LoadForm(blnNewConfig)
                                fCommonMappingDialog.TopMost = True
                                EndProgressDialog()
                                fCommonMappingDialog.ShowDialog()
                                fCommonMappingDialog = Nothing


                            End If
                        End If


                    End If
                End If

            End If

        End If

        subEnd()
        Exit Sub

Main_Error:

        ' Any runtime error in Main goes to the shared handler tagged with the routine name, and
        ' Main returns.
        subGlobalErrorHandler(Err, Erl, "Admin.Main", "")
        Exit Sub

    End Sub


    ''' <summary>
    ''' Copies only the common account and the outgoing-mail account from the registry into the
    ''' loaded team settings, then writes them to the SharePoint item; all other team settings keep
    ''' their loaded values. objTeamSettings must already have been read.
    ''' </summary>
    Private Sub subSaveOutgoingAccounts()

        '##SUMMARY ON ERROR GOTO
        On Error GoTo subSaveOutgoingAccounts_Error

        ' A separate instance is used so the registry read does not overwrite the global team
        ' settings.
        Dim objTempSettings As New cTeamSettings
        objTempSettings.ReadOutgoingAccountsFromRegistry()
        objTeamSettings.strCommonAccount = objTempSettings.strCommonAccount
        objTeamSettings.intAccountOutgoingMails = objTempSettings.intAccountOutgoingMails
        objTeamSettings.SaveOtherSettingsToSharePointItem()

        objTempSettings = Nothing

        Exit Sub

subSaveOutgoingAccounts_Error:

        subGlobalErrorHandler(Err, Erl, "Admin.subSaveOutgoingAccounts", "")
        Exit Sub

    End Sub



    ''' <summary>
    ''' Opens the form for one admin section as a modal top-most window and returns after it closes;
    ''' numbers without a Case do nothing.
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)

        '##SUMMARY ON ERROR GOTO
        On Error GoTo subLoadSection_Error

        Dim objFormSharePointSettings As frmManagerSettings

        iAdminSections = iLocalAdminSections


        Select Case iLocalAdminSections
            Case eAdminSections.SharePointSettingsList
                objFormSharePointSettings = New frmManagerSettings
                objFormSharePointSettings.TopMost = True
                objFormSharePointSettings.ShowDialog()
            Case eAdminSections.ProblemsList
                Dim objFormProblems As frmListManager
                objFormProblems = New frmListManager
                objFormProblems.TopMost = True
                objFormProblems.ShowDialog()
            Case eAdminSections.StausesList
                Dim objFormStatuses As frmListStatuses
                objFormStatuses = New frmListStatuses
                objFormStatuses.TopMost = True
                objFormStatuses.ShowDialog()
            Case eAdminSections.TechniciansList
                Dim objFormTechnicians As frmListTechnicians
                objFormTechnicians = New frmListTechnicians
                objFormTechnicians.TopMost = True
                objFormTechnicians.ShowDialog()
            Case eAdminSections.AdvancedSettings
                Dim objFormAdvancedSettings As frmSettings
                objFormAdvancedSettings = New frmSettings
                objFormAdvancedSettings.TopMost = True
                objFormAdvancedSettings.ShowDialog()
            Case eAdminSections.CustomLists
                Dim objFormCustomFields As frmCustomLists
                objFormCustomFields = New frmCustomLists
                objFormCustomFields.TopMost = True
                objFormCustomFields.ShowDialog()
            Case eAdminSections.ParentChildFields
                Dim objParentChildFields As frmCustomParentChildFields

                objParentChildFields = New frmCustomParentChildFields
                objParentChildFields.TopMost = True
                objParentChildFields.ShowDialog()
            Case eAdminSections.TemplatesManager
                Dim objFormTemplates As frmTemplates
                objFormTemplates = New frmTemplates
                objFormTemplates.TopMost = True
                objFormTemplates.ShowDialog()
            Case eAdminSections.CustomFields

                Dim objFormCustomFields As frmCustomFields
                objFormCustomFields = New frmCustomFields
                objFormCustomFields.TopMost = True
                objFormCustomFields.ShowDialog()
            Case eAdminSections.MappingKB
                Dim objCommonMappings As fMappingsKB
                ' Same sequence as a non-silent LaunchKBMapping call.
                PopulateOutlookFieldsKB()

                objCommonMappings = New fMappingsKB
                objCommonMappings.LoadForm()

                EndProgressDialog()
                objCommonMappings.TopMost = True
                ' With no knowledge-base site URL yet, the site and list picker runs first instead
                ' of the mapping form.
                If objTeamSettings.KBListSiteURL = "" Then
                    If objCommonMappings.SelectSiteList() = False Then
                        objCommonMappings.Visible = False
                        objCommonMappings = Nothing
                    End If
                Else
                    objCommonMappings.ShowDialog()
                End If

                EndProgressDialog()
            Case eAdminSections.ServiceLevels
                Dim objFormSLA As frmManagerSLA
                objFormSLA = New frmManagerSLA
                objFormSLA.TopMost = True
                objFormSLA.ShowDialog()
            Case eAdminSections.Companies

                Dim objFormCompanies As frmCompanies
                objFormCompanies = New frmCompanies
                objFormCompanies.TopMost = True
                objFormCompanies.ShowDialog()

            Case eAdminSections.OutgoingAccounts

                ' This section shows no form; it only pushes the registry outgoing accounts to
                ' SharePoint.
                subSaveOutgoingAccounts()

        End Select
        Exit Sub

subLoadSection_Error:

        subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
        Exit Sub


    End Sub


    ''' <summary>
    ''' Prepares the knowledge-base mapping form and then either shows it or, when blnSilent is
    ''' True, saves the mappings at once through subSave without any window.
    ''' </summary>
    Public Sub LaunchKBMapping(Optional ByVal blnSilent As Boolean = False)

        '##SUMMARY ON ERROR GOTO
        On Error GoTo LaunchKBMapping_Error

        Dim objCommonMappings As fMappingsKB

        PopulateOutlookFieldsKB()

        objCommonMappings = New fMappingsKB
        objCommonMappings.LoadForm()

        EndProgressDialog()
        ' Silent calls skip the picker even when the KB URL is blank and go straight to subSave.
        If objTeamSettings.KBListSiteURL = "" And blnSilent = False Then
            If objCommonMappings.SelectSiteList() = False Then
                objCommonMappings.Visible = False
                objCommonMappings = Nothing
            End If
        Else
            If blnSilent = True Then
                objCommonMappings.subSave(blnSilent)
            Else
                objCommonMappings.ShowDialog()
            End If

        End If

        EndProgressDialog()
        Exit Sub

LaunchKBMapping_Error:

        ' Errors go to the shared handler under this routine's name, and the routine returns.
        subGlobalErrorHandler(Err, Erl, "Main.LaunchKBMapping", "")
        Exit Sub


    End Sub



End Module
