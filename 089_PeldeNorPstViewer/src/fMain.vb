' Declares the main window of the PST viewer as one part of the partial form class fMain: every
' control and component the window uses, plus four private fields that its event code shares. It
' holds no logic, since layout, wiring and behaviour live in the rest of fMain. The Friend
' WithEvents fields let methods with Handles clauses react to these controls. The last four fields
' carry state from one event to a later one, such as a remembered column, point, list item or tree
' node.
Imports GemBox.Document
Imports GemBox.Email
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' VB attaches each method whose Handles clause names one of these fields to whatever instance
    ''' the field currently holds, so assigning a new control moves the handlers with it, and
    ''' renaming a field means renaming it in every Handles clause too.
    ''' </summary>
    Friend WithEvents tvAccounts As System.Windows.Forms.TreeView
    Friend WithEvents lvEmails As System.Windows.Forms.ListView
    Friend WithEvents sbBar As System.Windows.Forms.StatusStrip
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdOpenPst As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A SplitContainer gives two panels with a user-movable splitter between them, so controls
    ''' placed in it resize as the splitter is dragged.
    ''' </summary>
    Friend WithEvents tblMain As System.Windows.Forms.SplitContainer
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' As with the other file dialogs here, the chosen path is only meaningful after ShowDialog
    ''' returns DialogResult.OK; on Cancel it keeps its previous value.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlpFolder As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFolderTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpAccounts As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbSaveFolder As System.Windows.Forms.Button
    Friend WithEvents tlpPSTTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbSavePST As System.Windows.Forms.Button
    ''' <summary>
    ''' Typed as a CheckBox despite its label-style name, so it holds a checked state and raises
    ''' CheckedChanged rather than acting as static text.
    ''' </summary>
    Friend WithEvents lblAccountsList As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ToolStripDropDownButton opens a drop-down list of ToolStripItems when clicked instead of
    ''' raising a single command.
    ''' </summary>
    Friend WithEvents cmdHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ProductWebsiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LicenseInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents lblPSTsOpened As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblActiveFolder As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cbFilterPst As System.Windows.Forms.Button
    Friend WithEvents cbRemoveFilter As System.Windows.Forms.Button
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents panelPages As System.Windows.Forms.Panel
    Friend WithEvents tbPages As System.Windows.Forms.TextBox
    Friend WithEvents cbLast As System.Windows.Forms.Button
    Friend WithEvents cbNext As System.Windows.Forms.Button
    Friend WithEvents cbPrevious As System.Windows.Forms.Button
    Friend WithEvents cbFirst As System.Windows.Forms.Button
    ''' <summary>
    ''' One ToolTip component serves many controls; each control's text is attached by calling
    ''' SetToolTip with that control.
    ''' </summary>
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents tlpFolderWait As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Value must stay between Minimum and Maximum or an ArgumentOutOfRangeException is thrown;
    ''' with the default range of 0 to 100, assigning 101 fails, so computed percentages need
    ''' clamping.
    ''' </summary>
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatusInfo As System.Windows.Forms.Label
    Friend WithEvents lblPercentage As System.Windows.Forms.Label
    Friend WithEvents tlpAcountsInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblAddImapAccount As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pAccountsInfo As System.Windows.Forms.Panel
    Friend WithEvents pFolderInfo As System.Windows.Forms.Panel
    Friend WithEvents panelFolder As System.Windows.Forms.Panel
    Friend WithEvents lblSearchInfo As System.Windows.Forms.Label
    Friend WithEvents lblFolderStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlpNavigations As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblNavigation As System.Windows.Forms.Label
    Friend WithEvents cmdClosePst As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblFilter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblFolderName As System.Windows.Forms.Label
    ''' <summary>
    ''' A ContextMenuStrip appears on right-click only for controls whose ContextMenuStrip property
    ''' points to it, or where code calls Show explicitly.
    ''' </summary>
    Friend WithEvents cmsPST As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportAsPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWordDocumentFormatDOCXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsMSGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportASEMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsMHTMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsHTMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsRTFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsTXTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportAsMBOXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsEmails As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportAsPDFToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWordDocumentFormatDOCXToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' SelectedPath is only useful after ShowDialog returns OK; a cancelled dialog leaves the
    ''' earlier path in place.
    ''' </summary>
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmsFolder As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ResetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Starts as Nothing, so any comparison with a clicked column has to treat the first click,
    ''' before a value is stored, as a separate case.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader

    ''' <summary>
    ''' Point is a structure, so this starts at (0,0) rather than Nothing; an unset position cannot
    ''' be told apart from a real press at the top-left corner by its value alone.
    ''' </summary>
    Private MouseDownPos As Point

    ''' <summary>
    ''' Holds a reference to a ListViewItem and starts as Nothing, so code reading it has to check
    ''' for Nothing before using its properties.
    ''' </summary>
    Private hitItem As ListViewItem
    ''' <summary>
    ''' Dim at class level declares a Private field, like the three above. It is not tied to the
    ''' tree's SelectedNode, so it keeps the last node assigned even after the selection changes or
    ''' that node leaves the tree.
    ''' </summary>
    Dim objSelectedNode As TreeNode
End Class
