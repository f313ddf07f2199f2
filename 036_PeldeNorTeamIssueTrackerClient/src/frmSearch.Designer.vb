<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tSearchLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lvResult As System.Windows.Forms.ListView
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepForward As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdOpenInBrowser As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdResolved As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdReopen As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepDelete As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ilSearch As System.Windows.Forms.ImageList
    Friend WithEvents cmdReplyWithAKB As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdReply As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdForward As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepBrowser As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents panelTop As System.Windows.Forms.Panel
    Friend WithEvents FrameKeyword As System.Windows.Forms.GroupBox
    Friend WithEvents txtKeyword As System.Windows.Forms.TextBox
    Friend WithEvents cmbSearchFields As System.Windows.Forms.ComboBox
    Friend WithEvents lblCaseType As System.Windows.Forms.Label
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents dtOn As System.Windows.Forms.DateTimePicker
    Friend WithEvents FrameProblem As System.Windows.Forms.GroupBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents dtEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents frameTimeSpent As System.Windows.Forms.GroupBox
    Friend WithEvents txtTimeSpentValue As System.Windows.Forms.TextBox
    Friend WithEvents cboOperators As System.Windows.Forms.ComboBox
    Friend WithEvents FrameStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents frameTechnicians As System.Windows.Forms.GroupBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents cmbTechnicians As System.Windows.Forms.ComboBox
    Friend WithEvents lblSearchBy As System.Windows.Forms.Label
    Friend WithEvents FrameCustomFields As System.Windows.Forms.GroupBox
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents cboCustomFieldNames As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomFieldValue As System.Windows.Forms.ComboBox
    Friend WithEvents fps As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fps_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents wwwReportEditor As ELREVANWebEditNET.HTMLEditor
    Friend WithEvents TimerSearch As System.Windows.Forms.Timer
    Friend WithEvents cmdExport As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ExportAsWebPageHTMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsPlainTextTXTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsExcelSheetXLSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsXPSDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsSingleArchivedWebpageMHTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsWordDocument972003DOCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsWordDocument20072010DOCXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsRichTextRTFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsOpenOfficeDocumentODTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsExcel20072013XLSXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrameCustomListsParentChild As System.Windows.Forms.GroupBox
    Friend WithEvents lblChild As System.Windows.Forms.Label
    Friend WithEvents cboCLChild As System.Windows.Forms.ComboBox
    Friend WithEvents lblListParent As System.Windows.Forms.Label
    Friend WithEvents cboCLField As System.Windows.Forms.ComboBox
    Friend WithEvents cboCLParent As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cboTimePeriod As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectTimePeriod As System.Windows.Forms.Label
    Friend WithEvents cmbReportType As System.Windows.Forms.ComboBox
    Friend WithEvents lblSpecifyReportType As System.Windows.Forms.Label
    Friend WithEvents panelFilterDateOn As System.Windows.Forms.Panel
    Friend WithEvents lblOn As System.Windows.Forms.Label
    Friend WithEvents panelFilterDateBetween As System.Windows.Forms.Panel
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsTotal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsOngoing As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsWarning As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdColumns As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdReject As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepReply As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepReplyKB As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepEdit As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepResolved As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepReOpen As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepRejected As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepExport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepPrint As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents optScopeMyTickets As System.Windows.Forms.RadioButton
    Friend WithEvents optScopeAllTickets As System.Windows.Forms.RadioButton
    Friend WithEvents lblScope As System.Windows.Forms.Label
    Friend WithEvents cmbGroupBy As System.Windows.Forms.ComboBox
    Friend WithEvents lblGroupBy As System.Windows.Forms.Label
    Friend WithEvents tsColorResponseTimeLapse As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsColorDueTimeLapse As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsColorResolved As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsColorRejected As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdConfirm As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tlpAddToTicket As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblOutcome As System.Windows.Forms.Label
    Friend WithEvents FrameImportance As System.Windows.Forms.GroupBox
    Friend WithEvents lblImportance As System.Windows.Forms.Label
    Friend WithEvents cmbImportance As System.Windows.Forms.ComboBox
    Friend WithEvents FrameCompany As System.Windows.Forms.GroupBox
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents cmbCompany As System.Windows.Forms.ComboBox
    Friend WithEvents FrameServiceLevel As System.Windows.Forms.GroupBox
    Friend WithEvents lblServiceLevel As System.Windows.Forms.Label
    Friend WithEvents cmbSLA As System.Windows.Forms.ComboBox
    Friend WithEvents tsColorSLABreachResponseTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsColorSLABreachDueTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tbList As System.Windows.Forms.TabPage
    Friend WithEvents tbHTML As System.Windows.Forms.TabPage
    Friend WithEvents tlpSummaryReportToolbar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdChooseFieldsReport As System.Windows.Forms.Button
    Friend WithEvents cmdPrintReport As System.Windows.Forms.Button
    Friend WithEvents panelScope As System.Windows.Forms.Panel
    Friend WithEvents webBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents tbHTMLEditable As System.Windows.Forms.TabPage
    Friend WithEvents tbGrid As System.Windows.Forms.TabPage
    Friend WithEvents cmbSharePointLists As CheckComboBoxTest.CheckedComboBox
    Friend WithEvents cmdExportToFileReport As System.Windows.Forms.Button
    Friend WithEvents cmdExitReport As System.Windows.Forms.Button
    Friend WithEvents cmdChooseFieldsAddToTicket As System.Windows.Forms.Button
    Friend WithEvents cmsExportReport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcel20072013xlsxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Excel932003xlsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Word20072013docxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Word932003docToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AdobePDFpdfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MicrosoftXPSxpsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PlainTexttxtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RichTextrtfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebPagehtmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XMLxmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmdReplyM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdReplyWithAKBM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdForwardM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdEditM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdResolvedM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdReopenM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdRejectM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdDeleteM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdOpenInBrowserM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdPrintM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdExportM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsAdobePDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsXPSDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsExcel972003DocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsExcel20072016DocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWord972003DocumentdocToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWord20072016DocumentdocxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsRichTextrtfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsOpenOfficeDocumentodtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsXMLxmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWebpagehtmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsArchivedWebpagemhtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsPlainTexttxtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbSharePointListsWIN7 As System.Windows.Forms.ComboBox

    Private strSQL As String
    Private m_SortingColumn As System.Windows.Forms.ColumnHeader
    Public SearchMode As PeldeNor.TeamIssueTrackerHelper.mVariables.enSearchMode
    Public SelectedTicketID As String
    Public SelectedPrefixCode As String
    Private GroupBy As String
    Private dicListsItemsCountFound As Dictionary(Of String, cListUrlAndPrefixCode)
    Private strReportHeader As String
    Private dtGenerated As DateTime
    Private PageWidth As Single
    Private PageHeight As Single
End Class
