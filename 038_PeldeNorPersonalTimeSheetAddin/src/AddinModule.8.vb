' Connects ribbon buttons to actions in shared modules, and on initialization resets a private
' field on FM through reflection. Each click handler forwards straight to mMain, mUpgrade or mUrl
' and keeps no state of its own. Most handlers pass an eAdminSections value to
' mMain.subLoadSection, so the section shown is decided entirely by that enum value. Several
' differently named buttons lead to the same action, which keeps the duplicated buttons in step.
Imports System.Reflection
Imports AddinExpress.MSO
Imports PeldeNor.PersonalTimeSheetCommon
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Ribbon clicks"

    ''' <summary>
    ''' The handlers with a pressed argument ignore it, so a click loads the same section whatever
    ''' the button's pressed state is.
    ''' </summary>
    Private Sub cmdAdvancedOptionsCT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdvancedOptionsCT.OnClick
        mMain.subLoadSection(eAdminSections.eAdvancedOptions)
    End Sub
    ''' <summary>
    ''' Loads the same section as cmdManagersList1_OnClick. Changing the section here without
    ''' changing it there makes the two buttons diverge.
    ''' </summary>
    Private Sub cmdManagerListCT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdManagerListCT.OnClick
        mMain.subLoadSection(eAdminSections.eManagersList)
    End Sub
    ''' <summary>
    ''' Loads the same section as cmdCustomFields1_OnClick, so both entry points must stay on
    ''' eCustomFields.
    ''' </summary>
    Private Sub cmdCustomFieldsCT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCustomFieldsCT.OnClick
        mMain.subLoadSection(eAdminSections.eCustomFields)
    End Sub
    Private Sub cmdFormOptionsCT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdFormOptionsCT.OnClick
        mMain.subLoadSection(eAdminSections.eFormOption)
    End Sub
    Private Sub cmdTemplatesCT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTemplatesCT.OnClick
        mMain.subLoadSection(eAdminSections.eTemplatesList)
    End Sub
    ''' <summary>
    ''' cmdLicenseCT, cmdLicenseCC, cmdLicenseC, cmdLicenseT and cmdLicense1 all call
    ''' mMain.ShowRegister. Changing the license action means editing all five handlers.
    ''' </summary>
    Private Sub cmdLicenseCT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdLicenseCT.OnClick
        mMain.ShowRegister()
    End Sub
    Private Sub cmdLicenseCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdLicenseCC.OnClick
        mMain.ShowRegister()
    End Sub
    Private Sub cmdLicenseC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdLicenseC.OnClick
        mMain.ShowRegister()
    End Sub
    Private Sub cmdLicenseT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdLicenseT.OnClick
        mMain.ShowRegister()
    End Sub

    ''' <summary>
    ''' From here on the handlers use the two-argument OnClick signature without a pressed value,
    ''' but they still route through mMain in the same way.
    ''' </summary>
    Private Sub cmdProjectDatabase1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdProjectDatabase1.OnClick
        mMain.subLoadSection(eAdminSections.eAllProjectTasksList)
    End Sub

    Private Sub cmdProjectsList1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdProjectsList1.OnClick
        mMain.subLoadSection(eAdminSections.eMainProjectList)
    End Sub

    Private Sub cmdTasksList1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdTasksList1.OnClick
        mMain.subLoadSection(eAdminSections.eTasksList)
    End Sub

    Private Sub cmdCustomFields1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdCustomFields1.OnClick
        mMain.subLoadSection(eAdminSections.eCustomFields)
    End Sub

    Private Sub cmdManagersList1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdManagersList1.OnClick
        mMain.subLoadSection(eAdminSections.eManagersList)
    End Sub

    Private Sub cmdFormOptions1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdFormOptions1.OnClick
        mMain.subLoadSection(eAdminSections.eFormOption)
    End Sub

    ''' <summary>
    ''' The reporting options button loads eFTPConfiguration and not a section named after
    ''' reporting. Anyone renaming or remapping sections should keep this pairing in mind.
    ''' </summary>
    Private Sub cmdReportingOptions1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdReportingOptions1.OnClick
        mMain.subLoadSection(eAdminSections.eFTPConfiguration)
    End Sub

    Private Sub cmdAdvancedOptions_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdAdvancedOptions.OnClick
        mMain.subLoadSection(eAdminSections.eAdvancedOptions)
    End Sub

    Private Sub cmdTemplates1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdTemplates1.OnClick
        mMain.subLoadSection(eAdminSections.eTemplatesList)
    End Sub

    Private Sub cmdSearchCases1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdSearchCases1.OnClick
        mMain.subLoadSection(eAdminSections.eSearchCases)
    End Sub

    ''' <summary>
    ''' Statistics is the one section-like button that does not go through subLoadSection. It calls
    ''' its own loader, so eAdminSections has no entry used for it here.
    ''' </summary>
    Private Sub cmdStatistics1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdStatistics1.OnClick
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdSummaryReports1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdSummaryReports1.OnClick
        mMain.subLoadSection(eAdminSections.eReportPage)
    End Sub

    Private Sub cmdHelpTopics1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdHelpTopics1.OnClick
        mMain.OpenHelpFile()
    End Sub
    ''' <summary>
    ''' The check runs through mUpgrade with the argument False. Other callers of subCheckUpgrade
    ''' may pass a different value.
    ''' </summary>
    Private Sub cmdCheckUpdate1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdCheckUpdate1.OnClick
        mUpgrade.subCheckUpgrade(False)
    End Sub
    Private Sub cmdVisitHomepage1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdVisitHomepage1.OnClick
        mUrl.ProductUrl()
    End Sub

    Private Sub cmdAbout1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdAbout1.OnClick
        mMain.ShowAbout()
    End Sub
    Private Sub cmdLicense1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdLicense1.OnClick
        mMain.ShowRegister()
    End Sub

    Private Sub cmdKBSite1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdKBSite1.OnClick
        mMain.subKBSite()
    End Sub

    Private Sub cmdSupportSubscription1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdSupportSubscription1.OnClick
        mMain.ShowSupportSubscription()
    End Sub

    Private Sub cmdVideoTutorials1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdVideoTutorials1.OnClick
        mMain.VideoTutorialPage()
    End Sub
#End Region

    ''' <summary>
    ''' Runs when FM raises OnInitialize, before any later use of its stored view id in this module.
    ''' </summary>
    Private Sub FM_OnInitialize() Handles FM.OnInitialize
        ' Reflection writes -1 into the non-public instance field currentViewID on FM's runtime
        ' type, because the field cannot be reached directly. GetType() resolves the lookup
        ' against the actual object type. If that type has no field by this name, InvokeMember
        ' throws MissingFieldException, so renaming the field breaks this line at run time and not
        ' at compile time.
        FM.GetType().InvokeMember("currentViewID", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.SetField, Nothing, FM, New Object() {-1})
    End Sub

End Class
