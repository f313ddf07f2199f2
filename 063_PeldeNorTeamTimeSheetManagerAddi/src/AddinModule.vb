' Connects an Outlook add-in, built on Add-in Express, to the shared globals, settings and admin
' screens of the TeamTimeSheetCommonSP library. AddinInitialize stores the host application, this
' instance, the Outlook version and the MAPI namespace in shared globals, then creates and reads
' objMySettings. AddinStartupComplete shows fSilentForm and enables its startup timer. Ribbon
' button handlers mostly pass one eAdminSections value to subLoadSection, and UpdateRibbons
' relabels two buttons from the settings read at initialization. Cleanup runs both when the add-in
' is finalized and when Outlook quits.
#Region "Imports"
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports AddinExpress.MSO

Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommonSP.mOutlookCode
Imports PeldeNor.TeamTimeSheetCommonSP.mMain_Standard
Imports PeldeNor.TeamTimeSheetCommonSP.dbConnection
Imports PeldeNor.TeamTimeSheetCommonSP.dbErrorLogging
Imports Microsoft.VisualBasic.Strings
Imports PeldeNor.TeamTimeSheetCommonSP.mForms
Imports PeldeNor.TeamTimeSheetCommonSP.mUrl
Imports PeldeNor.TeamTimeSheetCommonSP.mLicense

#End Region

<Global.System.Runtime.InteropServices.Guid("C464CD7E-E802-4429-92FB-DA827EC8D678"), _
 Global.System.Runtime.InteropServices.ProgId("TeamTimeSheetManagerAddinSP.AddinModule")> _
Partial Public Class AddinModule

#Region "Module Level Variables"

#End Region

    Public Sub New()
        MyBase.New()

        ' Visual styles are enabled before InitializeComponent so the controls it creates are
        ' drawn with them.
        Application.EnableVisualStyles()
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Shadows hides the base property so callers get the derived AddinModule type without casting
    ''' it themselves.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            ' The base instance is narrowed implicitly to AddinModule.
            Return AddinExpress.MSO.ADXAddinModule.CurrentInstance
        End Get
    End Property


    Public ReadOnly Property OutlookApp() As Microsoft.Office.Interop.Outlook._Application
        Get
            ' HostApplication is converted implicitly to the Outlook application interface, so
            ' this property assumes the add-in is hosted by Outlook.
            Return Me.HostApplication
        End Get
    End Property


    Private Sub AddinModule_AddinFinalize( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles Me.AddinFinalize

        ' Runs the same library shutdown whether the add-in is unloaded alone or Outlook is
        ' closing.
        subEndMainAddin()

    End Sub


    ''' <summary>
    ''' Under On Error Resume Next, a failing step leaves its global unassigned while the later
    ''' steps still run, and Err.Clear keeps any leftover error from reaching later code. The
    ''' settings object must be created before ReadSettings is called on it, and UpdateRibbons
    ''' depends on the titles read here.
    ''' </summary>
    Private Sub AddinModule_AddinInitialize( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles Me.AddinInitialize

        ' get the root of the object model so you register for the events
        ' In the AddinInitialize event, use the HostApplication property
        ' to get a reference to the host application.
10:     On Error Resume Next
20:     oua = OutlookApp
30:     objAddinInstance = CurrentInstance

        ' assign this project's version so this is available in every project
        intOutlookVersion = OutlookVersion2(OutlookApp)

40:     ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")
50:     objMySettings = New cMySettings
60:     objMySettings.ReadSettings()
70:     Err.Clear()

    End Sub


    ''' <summary>
    ''' The form is made topmost and shown before its timer is enabled, so the timer runs only on a
    ''' form that already exists on screen.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles Me.AddinStartupComplete

10:     On Error Resume Next
        ' let the UI of Outlook load before running anything
40:     fSilentForm.TopMost = True
50:     fSilentForm.Show()
60:     fSilentForm.timerStartup.Enabled = True
70:     Err.Clear()

    End Sub


    ''' <summary>
    ''' Builds each caption from a trimmed title plus " List", or uses a default when the title is
    ''' blank. For example, a ProjectTitle of "  Jobs " gives "Jobs List", and an empty one gives
    ''' "Projects List". Invalidate is then called so the ribbon requests the new captions again.
    ''' </summary>
    Public Sub UpdateRibbons()

10:     On Error GoTo UpdateRibbons_Error
20:     Dim sTmp As String
30:     sTmp = Trim(objMySettings.ProjectTitle)
40:     If sTmp = "" Then sTmp = "Projects List" Else sTmp = sTmp & " List"
50:     cmdProjectsList1.Caption = sTmp
70:     sTmp = Trim(objMySettings.ActivityTitle)
80:     If sTmp = "" Then sTmp = "Activities List" Else sTmp = sTmp & " List"
90:     cmdTasksList1.Caption = sTmp
110:    cmdProjectsList1.Invalidate()
120:    cmdTasksList1.Invalidate()
130:    Err.Clear()
140:    Exit Sub

' Erl passes the numeric label of the statement that failed, so the shared handler can report
' where the error happened.
UpdateRibbons_Error:

150:    subGlobalErrorHandler(Err, Erl, "AddinModule.UpdateRibbons", "")

    End Sub

    ''' <summary>
    ''' Has no Handles clause and opens the same section as cmdFormOptions1_OnClick.
    ''' </summary>
    Private Sub cmdFormOptionsC_Click(sender As Object)
        subLoadSection(eAdminSections.asFormSettings)
    End Sub

    ''' <summary>
    ''' Each ribbon handler below maps one button to one eAdminSections value. Some names differ
    ''' from their targets: access control opens asTIMMaintenance, and search cases opens
    ''' asSystemData.
    ''' </summary>
    Private Sub cmdSharePointSettingsData1_OnClick(sender As Object, control As IRibbonControl) Handles cmdSharePointSettingsData1.OnClick
        subLoadSection(eAdminSections.asSharePointSettings)

    End Sub

    Private Sub cmdAppointmentsReportingSettings1_OnClick(sender As Object, control As IRibbonControl) Handles cmdAppointmentsReportingSettings1.OnClick
        subLoadSection(eAdminSections.asReportingAppointment)

    End Sub

    Private Sub cmdTasksReportingSettings1_OnClick(sender As Object, control As IRibbonControl) Handles cmdTasksReportingSettings1.OnClick
        subLoadSection(eAdminSections.asReportingTask)

    End Sub

    Private Sub cmdMembersList1_OnClick(sender As Object, control As IRibbonControl) Handles cmdMembersList1.OnClick
        subLoadSection(eAdminSections.asMemberList)

    End Sub

    Private Sub cmdProjectsList1_OnClick(sender As Object, control As IRibbonControl) Handles cmdProjectsList1.OnClick
        subLoadSection(eAdminSections.asProjectList)

    End Sub

    Private Sub cmdTasksList1_OnClick(sender As Object, control As IRibbonControl) Handles cmdTasksList1.OnClick
        subLoadSection(eAdminSections.asTaskList)

    End Sub

    Private Sub cmdCustomFields1_OnClick(sender As Object, control As IRibbonControl) Handles cmdCustomFields1.OnClick
        subLoadSection(eAdminSections.asCustomFields)

    End Sub

    Private Sub cmdAccessControl1_OnClick(sender As Object, control As IRibbonControl) Handles cmdAccessControl1.OnClick
        subLoadSection(eAdminSections.asTIMMaintenance)

    End Sub

    Private Sub cmdTemplatesManager1_OnClick(sender As Object, control As IRibbonControl) Handles cmdTemplatesManager1.OnClick
        subLoadSection(eAdminSections.asTemplatesManager)

    End Sub

    Private Sub cmdNotificationOptions1_OnClick(sender As Object, control As IRibbonControl) Handles cmdNotificationOptions1.OnClick
        subLoadSection(eAdminSections.asNotificationSettings)

    End Sub

    Private Sub cmdReportingOptions1_OnClick(sender As Object, control As IRibbonControl) Handles cmdReportingOptions1.OnClick
        subLoadSection(eAdminSections.asReportingSettings)

    End Sub

    Private Sub cmdAdvancedOptions1_OnClick(sender As Object, control As IRibbonControl) Handles cmdAdvancedOptions1.OnClick
        subLoadSection(eAdminSections.asAdvancedTools)

    End Sub

    Private Sub cmdUpgradeOptions1_OnClick(sender As Object, control As IRibbonControl) Handles cmdUpgradeOptions1.OnClick
        subLoadSection(eAdminSections.asUpgradeSettings)

    End Sub

    Private Sub cmdReviewAndAudit1_OnClick(sender As Object, control As IRibbonControl) Handles cmdReviewAndAudit1.OnClick
        subLoadSection(eAdminSections.asAuditReviewing)

    End Sub

    Private Sub cmdFormOptions1_OnClick(sender As Object, control As IRibbonControl) Handles cmdFormOptions1.OnClick
        subLoadSection(eAdminSections.asFormSettings)

    End Sub

    Private Sub cmdSearchCases1_OnClick(sender As Object, control As IRibbonControl) Handles cmdSearchCases1.OnClick
        subLoadSection(eAdminSections.asSystemData)

    End Sub

    ''' <summary>
    ''' Statistics goes to its own loader instead of an admin section.
    ''' </summary>
    Private Sub cmdStatistics1_OnClick(sender As Object, control As IRibbonControl) Handles cmdStatistics1.OnClick
        subLoadOLAPStatistics()

    End Sub

    Private Sub cmdSummaryReports1_OnClick(sender As Object, control As IRibbonControl) Handles cmdSummaryReports1.OnClick
        subLoadSection(eAdminSections.asSummaryReports)

    End Sub

    Private Sub cmdAuditManager1_OnClick(sender As Object, control As IRibbonControl) Handles cmdAuditManager1.OnClick
        subLoadSection(eAdminSections.asAuditManager)

    End Sub

    ''' <summary>
    ''' Help, video, homepage and update buttons call library routines directly instead of opening
    ''' an admin section.
    ''' </summary>
    Private Sub cmdHelpTopics1_OnClick(sender As Object, control As IRibbonControl) Handles cmdHelpTopics1.OnClick
        OpenHelpFile()

    End Sub

    Private Sub cmdVideoTutorials1_OnClick(sender As Object, control As IRibbonControl) Handles cmdVideoTutorials1.OnClick
        VideoUrl()

    End Sub

    Private Sub cmdLicense1_OnClick(sender As Object, control As IRibbonControl) Handles cmdLicense1.OnClick
        subLoadSection(eAdminSections.asLicense)

    End Sub

    Private Sub cmdVisitHomepage1_OnClick(sender As Object, control As IRibbonControl) Handles cmdVisitHomepage1.OnClick
        ProductUrl()

    End Sub

    Private Sub cmdCheckUpdate1_OnClick(sender As Object, control As IRibbonControl) Handles cmdCheckUpdate1.OnClick
        subCheckUpgradeManager()

    End Sub

    Private Sub cmdAbout1_OnClick(sender As Object, control As IRibbonControl) Handles cmdAbout1.OnClick
        ' ShowDialog opens the About form as a modal dialog, so this handler does not return until
        ' the form is closed.
        Dim frmAb As New frmAbout
        frmAb.ShowDialog()

    End Sub


    Private Sub adxOutlookEvents_Quit(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles adxOutlookEvents.Quit

10:     On Error Resume Next
        ' Errors are ignored here so a failure during process cleanup does not interrupt Outlook's
        ' shutdown.
        subKillAllTITProcesses()

50:     Err.Clear()

    End Sub


    ''' <summary>
    ''' Runs before the ribbon is built, so the License button is hidden from the start in an
    ''' enterprise setup. In any other setup its visibility is left as designed.
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(sender As Object, ribbonId As String) Handles Me.OnRibbonBeforeCreate
        On Error GoTo AddinModule_OnRibbonBeforeCreate_Error

2250:   If mLicense.IsEnterpriseSetup = True Then

2260:       cmdLicense1.Visible = False

2410:   End If

2430:   Exit Sub

' The error is reported under a "Toolbar.Explorer." prefix, not the class name.
AddinModule_OnRibbonBeforeCreate_Error:
2440:   subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer." & "AddinModule_OnRibbonBeforeCreate", "")

    End Sub


End Class
