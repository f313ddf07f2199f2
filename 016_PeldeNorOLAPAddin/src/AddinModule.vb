Imports System.Runtime.InteropServices
Imports PeldeNor.OLAP.Helper

''' <summary>
''' The OLAP add-in's module: an "OLAP Statistics" tab on Outlook's explorer ribbon that runs the
''' statistics for the current folder, adds calculated members and composite dimensions to the
''' folder's field list, and opens the licence dialog and the support-subscription page.
''' </summary>
<ComVisible(True), ProgId("OLAPAddin.AddinModule"), Guid("4C0B6E7A-2F55-4D8B-9C41-0A7E1D3B5F21")>
Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Private components As System.ComponentModel.IContainer
    Friend WithEvents tabOLAP As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents grpOLAP As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents cmdRunStatistics As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdNewCalculatedMember As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdNewDimension As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents grpHelp As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents cmdRegister As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSupportSubscription As AddinExpress.MSO.ADXRibbonButton

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tabOLAP = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.grpOLAP = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.cmdRunStatistics = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdNewCalculatedMember = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdNewDimension = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.grpHelp = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.cmdRegister = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSupportSubscription = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.tabOLAP.Caption = "OLAP Statistics"
        Me.tabOLAP.Id = "adxRibbonTab_OLAPStatistics"
        Me.tabOLAP.Controls.Add(Me.grpOLAP)
        Me.tabOLAP.Controls.Add(Me.grpHelp)
        Me.grpOLAP.Caption = "Statistics"
        Me.grpOLAP.Id = "adxRibbonGroup_OLAPStatistics"
        Me.grpOLAP.Controls.Add(Me.cmdRunStatistics)
        Me.grpOLAP.Controls.Add(Me.cmdNewCalculatedMember)
        Me.grpOLAP.Controls.Add(Me.cmdNewDimension)
        Me.cmdRunStatistics.Caption = "Run Statistics"
        Me.cmdRunStatistics.Id = "adxRibbonButton_RunStatistics"
        Me.cmdNewCalculatedMember.Caption = "New Calculated Member"
        Me.cmdNewCalculatedMember.Id = "adxRibbonButton_NewCalculatedMember"
        Me.cmdNewDimension.Caption = "New Dimension"
        Me.cmdNewDimension.Id = "adxRibbonButton_NewDimension"
        Me.grpHelp.Caption = "Help"
        Me.grpHelp.Id = "adxRibbonGroup_OLAPHelp"
        Me.grpHelp.Controls.Add(Me.cmdRegister)
        Me.grpHelp.Controls.Add(Me.cmdSupportSubscription)
        Me.cmdRegister.Caption = "Register"
        Me.cmdRegister.Id = "adxRibbonButton_Register"
        Me.cmdSupportSubscription.Caption = "Support Subscription"
        Me.cmdSupportSubscription.Id = "adxRibbonButton_SupportSubscription"
        Me.AddinName = "OLAP Statistics for Outlook"
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
    End Sub

    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        Return components
    End Function

    Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.AddinInitialize
10:     On Error GoTo L0
20:     objAddinInstance = Me
30:     blnAddIn = True
40:     mRedemption.blnAddinMode = True
50:     mOutlookCode.oua = Me.HostApplication
60:     mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
70:     mOutlookCode.intOutlookVersion = Me.HostMajorVersion
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "AddinModule.AddinInitialize", "")
    End Sub

    ''' <summary>The silent form starts the pipe listener and, on its timer, mMain.subMain.</summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As EventArgs) Handles Me.AddinStartupComplete
10:     On Error GoTo L0
20:     If fSilentForm Is Nothing Then fSilentForm = New frmSilent
30:     fSilentForm.Show()
40:     fSilentForm.timerStartup.Enabled = True
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "AddinModule.AddinStartupComplete", "")
    End Sub

    Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.AddinFinalize
        subKillObjects()
    End Sub

    Private Sub cmdRunStatistics_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRunStatistics.OnClick
        RunStatistics(mOutlookCode.oua.ActiveExplorer)
    End Sub

    ''' <summary>
    ''' Opens the calculated-member dialog over the current folder's numeric fields; a member the
    ''' user adds is appended to the folder's field list as "name;3;0;Sum;formula".
    ''' </summary>
    Private Sub cmdNewCalculatedMember_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdNewCalculatedMember.OnClick
10:     On Error GoTo L0
        Dim strFolderPath As String = mOutlookCode.oua.ActiveExplorer.CurrentFolder.FolderPath
        Dim strMessageClass As String = "", strMailPostType As String = "", strFormType As String = ""
20:     Dim strFields As String = ReadFieldsFromRegistry(strFolderPath, strMessageClass, strMailPostType, strFormType)
30:     Dim objFields As New cOutlookFields
40:     objFields.FromString(strFields)
50:     Dim frm As New frmNewCalculatedMember
60:     frm.LoadNumericFields(objFields, Nothing)
70:     If frm.ShowDialog() = DialogResult.OK Then
80:         AddFieldRow(strFolderPath, frm.CalculatedFieldName & COLUMN_SEPARATOR & "3" & COLUMN_SEPARATOR & "0" & COLUMN_SEPARATOR & "Sum" & COLUMN_SEPARATOR & frm.CalculatedFormula)
        End If
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "AddinModule.NewCalculatedMember", "")
    End Sub

    ''' <summary>
    ''' Opens the dimension dialog over the current folder's text fields; a composite dimension the
    ''' user makes is appended to the folder's field list as "name;1;0;None;COMPOSITE(...)".
    ''' </summary>
    Private Sub cmdNewDimension_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdNewDimension.OnClick
10:     On Error GoTo L0
        Dim strFolderPath As String = mOutlookCode.oua.ActiveExplorer.CurrentFolder.FolderPath
        Dim strMessageClass As String = "", strMailPostType As String = "", strFormType As String = ""
20:     Dim strFields As String = ReadFieldsFromRegistry(strFolderPath, strMessageClass, strMailPostType, strFormType)
30:     Dim objFields As New cOutlookFields
40:     objFields.FromString(strFields)
50:     Dim frm As New frmNewDimension
60:     frm.LoadTextFields(objFields)
70:     If frm.ShowDialog() = DialogResult.OK Then
80:         AddFieldRow(strFolderPath, frm.DimensionName & COLUMN_SEPARATOR & "1" & COLUMN_SEPARATOR & "0" & COLUMN_SEPARATOR & "None" & COLUMN_SEPARATOR & frm.Formula)
        End If
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "AddinModule.NewDimension", "")
    End Sub

    ''' <summary>Appends one row to the folder's field list, keeping its other values.</summary>
    Private Sub AddFieldRow(ByVal strFolderPath As String, ByVal strRow As String)
        Dim strMessageClass As String = "", strMailPostType As String = "", strFormType As String = ""
        Dim strFields As String = ReadFieldsFromRegistry(strFolderPath, strMessageClass, strMailPostType, strFormType)
        If strFields <> "" And Right(strFields, 1) <> ROW_SEPARATOR Then strFields = strFields & ROW_SEPARATOR
        WriteFieldsToRegistry(strFolderPath, strFields & strRow, strMessageClass, strMailPostType, strFormType)
    End Sub

    Private Sub cmdRegister_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRegister.OnClick
        ShowRegister()
    End Sub

    Private Sub cmdSupportSubscription_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSupportSubscription.OnClick
        GotoSupportSubscriptionURL()
    End Sub

End Class
