' Declares the fields of a Windows Forms search window that shows its results in a FarPoint Spread
' grid, with a toolbar of item actions and an export menu of document formats. Alongside the
' controls, the class holds state for the search: a dictionary of result items keyed by string,
' ready and not-ready tallies, a total count, and the chosen columns and their widths. It also
' keeps grouping and sorting choices, report header data and page dimensions. The public selected
' ID and prefix code can be read or set from outside the class. The constructor builds the
' controls, and Dispose releases the component container before the base form's cleanup.
Imports System.Drawing.Printing
Imports FarPoint
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Imports System.Runtime.InteropServices
Imports System.Threading

Imports PeldeNor.TeamKBSPHelper

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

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
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdForward As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepForward As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepEdit As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdReady As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepResolved As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdNotReady As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepReOpen As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepDelete As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdOpenInBrowser As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepBrowser As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A split button, so clicking its main part and picking an item from its dropdown are separate
    ''' actions.
    ''' </summary>
    Friend WithEvents cmdExport As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ExportAsWebPageHTMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsPlainTextTXTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsExcelSheetXLSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsExcel20072013XLSXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsXPSDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsSingleArchivedWebpageMHTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsWordDocument972003DOCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsWordDocument20072010DOCXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsRichTextRTFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsOpenOfficeDocumentODTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepExport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepPrint As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdColumns As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' The spreadsheet control, and the sheet view inside it that holds the rows and columns.
    ''' </summary>
    Friend WithEvents fps As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fps_Sheet1 As FarPoint.Win.Spread.SheetView

    ''' <summary>
    ''' Declared with Dim at class level, so it is Private and shared by every method of the form.
    ''' </summary>
    Dim strSQL As String

    ''' <summary>
    ''' Created empty together with the form, so it is never Nothing when the constructor body runs.
    ''' </summary>
    Private dicItems As New Dictionary(Of String, cSearchData)

    ''' <summary>
    ''' Both tallies start at zero for each new form instance.
    ''' </summary>
    Private intReady As Integer = 0
    Private intNotReady As Integer = 0

    Private intTotalTicketsFound As Integer = 0

    ''' <summary>
    ''' Nothing means no sort column has been chosen yet.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader = Nothing

    Private CurrentChosenColumns As New cColumnsToShow
    Private CurrentColumnsWidths As New cColumnsWidths

    Private dicGroups As New Dictionary(Of String, String)

    ''' <summary>
    ''' MistyRose and Honeydew are the two row colours this form holds for items that are not ready
    ''' and ready for use.
    ''' </summary>
    Private NotReadyForUseColor As System.Drawing.Color = System.Drawing.Color.MistyRose
    Private ReadyForUseColor As Color = System.Drawing.Color.Honeydew

    Public SelectedTicketID As String
    Public SelectedPrefixCode As String

    Private GroupBy As String

    Private intChosenSitesCount As Integer = 0

    ''' <summary>
    ''' Unlike the other dictionaries, this one has no New, so it stays Nothing until code assigns
    ''' it.
    ''' </summary>
    Private dicListsItemsCountFound As Dictionary(Of String, cListUrlAndPrefixCode)

    Private strReportHeader As String
    Private dtGenerated As DateTime

    ''' <summary>
    ''' Defaults to False, and the page sizes below default to zero until they are set.
    ''' </summary>
    Private blnWin7 As Boolean = False
    Private PageWidth As Single
    Private PageHeight As Single

    ''' <summary>
    ''' In VB the field initializers run before this body, so the dictionaries and column objects
    ''' already exist when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs if disposing the components
        ' throws.
        Try
            ' When disposing is False the call comes from finalization, so other managed objects
            ' are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
