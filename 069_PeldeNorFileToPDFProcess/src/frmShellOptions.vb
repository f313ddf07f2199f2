' Declares the fields behind a Windows Forms options form that inherits Form; the
' DesignerGenerated attribute marks the class as owned by the Windows Forms designer. Every
' control and component is held in a Friend WithEvents field, so other code in the assembly can
' reach it and Handles clauses elsewhere in the partial class can bind to its events. The controls
' are mostly radio buttons and text boxes, arranged by panels and table layout panels. Beside them
' sit a ListView with four buttons, several link labels, and a status strip with labels and a
' progress bar. Three private fields and one Dim field at the end hold form state between events
' rather than controls.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmShellOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves any Handles-bound
    ''' handlers to the new instance and detaches them from the old one, so replacing a control at
    ''' run time keeps its handlers working.
    ''' </summary>
    Friend WithEvents lblSingle As Label
    Friend WithEvents optSingleSameFolder As RadioButton
    Friend WithEvents optSingleCustomFolder As RadioButton
    Friend WithEvents panelSingleFile As Panel
    Friend WithEvents panelMultipleFiles As Panel
    Friend WithEvents lblMultiple As Label
    Friend WithEvents optMultipleSeparateCustomFolder As RadioButton
    ''' <summary>
    ''' Radio buttons clear each other only inside the same parent container, so each one's parent
    ''' decides which options are exclusive, not the order of these declarations.
    ''' </summary>
    Friend WithEvents optSingleAsEmailAttachment As RadioButton
    Friend WithEvents optMultipleOnePDFSameFolder As RadioButton
    Friend WithEvents optMultipleSeparatePDFSameFolder As RadioButton
    Friend WithEvents il16 As ImageList
    Friend WithEvents cmdExit As Button
    Friend WithEvents cmdSave As Button
    Friend WithEvents optSingleConvertedSubFolder As RadioButton
    Friend WithEvents optMultipleSeparateConvertedSubFolder As RadioButton
    Friend WithEvents SFD As SaveFileDialog
    Friend WithEvents FBD As FolderBrowserDialog
    Friend WithEvents OFD As OpenFileDialog
    Friend WithEvents optMultipleOnePDFEmailAttachment As RadioButton
    Friend WithEvents optMultipleSeparateEmailAttachment As RadioButton
    ''' <summary>
    ''' Text boxes such as this one are plain fields; whatever they contain is read from the
    ''' control's Text property when it is needed, not cached in a separate field here.
    ''' </summary>
    Friend WithEvents tbOnePDFName As TextBox
    Friend WithEvents optMultipleOnePDFCustomFolder As RadioButton
    Friend WithEvents optMultipleOnePDFConvertedSubfolder As RadioButton
    Friend WithEvents ilFiles As ImageList
    Friend WithEvents optSingleXSubFolder As RadioButton
    ''' <summary>
    ''' The ListView declared here is the control that m_SortingColumn and hitItem further down
    ''' refer to by type, since both hold objects of the ListView's own column and item types.
    ''' </summary>
    Friend WithEvents lvFiles As ListView
    Friend WithEvents lblFiles As Label
    Friend WithEvents cbAdd As Button
    Friend WithEvents cbRemove As Button
    Friend WithEvents cbDown As Button
    Friend WithEvents cbUp As Button
    Friend WithEvents lblDivider As Label
    Friend WithEvents panelZip As Panel
    Friend WithEvents optMultipleOnePDFEmailAttachmentZIP As RadioButton
    Friend WithEvents optMultipleSeparateEmailAttachmentZIP As RadioButton
    Friend WithEvents optMultipleOnePDFCustomFolderZIP As RadioButton
    Friend WithEvents optMultipleOnePDFXSubfolderZIP As RadioButton
    Friend WithEvents optMultipleSeparateXSubFolderZIP As RadioButton
    Friend WithEvents optMultipleOnePDFSameFolderZIP As RadioButton
    Friend WithEvents optMultipleSeparatePDFSameFolderZIP As RadioButton
    Friend WithEvents lblZip As Label
    Friend WithEvents optMultipleSeparateCustomFolderZIP As RadioButton
    Friend WithEvents chkShowOutput As CheckBox
    Friend WithEvents lblWarningMultiple As Label
    Friend WithEvents tbSinglePDFName As TextBox
    Friend WithEvents tbOnePDFNameZIP As TextBox
    Friend WithEvents cmdSecurity As Button
    Friend WithEvents cmdWatermark As Button
    ''' <summary>
    ''' The TIFF panel and its radio buttons mirror the ZIP panel declared above, one field for each
    ''' option, so a change to one group's set of options usually needs a matching field in the
    ''' other.
    ''' </summary>
    Friend WithEvents panelTIFF As Panel
    Friend WithEvents tbOnePDFNameTIFF As TextBox
    Friend WithEvents optMultipleOnePDFEmailAttachmentTIFF As RadioButton
    Friend WithEvents optMultipleSeparateEmailAttachmentTIFF As RadioButton
    Friend WithEvents optMultipleOnePDFCustomFolderTIFF As RadioButton
    Friend WithEvents optMultipleOnePDFXSubfolderTIFF As RadioButton
    Friend WithEvents optMultipleSeparateXSubFolderTIFF As RadioButton
    Friend WithEvents optMultipleOnePDFSameFolderTIFF As RadioButton
    Friend WithEvents optMultipleSeparatePDFSameFolderTIFF As RadioButton
    Friend WithEvents lblTIFF As Label
    Friend WithEvents optMultipleSeparateCustomFolderTIFF As RadioButton
    Friend WithEvents lblMultipleFilesOnePDF As Label
    Friend WithEvents lblMultipleFilesSeparatePDFs As Label
    Friend WithEvents lblSingleFilePDF As Label
    Friend WithEvents lblZipFileToPDFMerge As Label
    Friend WithEvents lblZipFileToPDFSeparate As Label
    Friend WithEvents lblTIFFToPDFMerge As Label
    Friend WithEvents lblTIFFToPDFSeparate As Label
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents tlpLeft As TableLayoutPanel
    Friend WithEvents panelControls As Panel
    Friend WithEvents panelPDF As Panel
    Friend WithEvents tlpFiles As TableLayoutPanel
    Friend WithEvents tlpHeader As TableLayoutPanel
    Friend WithEvents PanelTB As Panel
    Friend WithEvents tlpOptions As TableLayoutPanel
    Friend WithEvents st As StatusStrip
    Friend WithEvents tsQueue As ToolStripStatusLabel
    Friend WithEvents tsPasswordApplied As ToolStripStatusLabel
    Friend WithEvents tsWatermarkApplied As ToolStripStatusLabel
    ''' <summary>
    ''' A ToolStripProgressBar hosted in the status strip; its Value must stay between its Minimum
    ''' and Maximum or setting it throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents tsProgress As ToolStripProgressBar
    Friend WithEvents lblOkDivider As Label
    ''' <summary>
    ''' The numbered PictureBox fields are declared out of numeric order; field order has no effect
    ''' on layout or z-order, which depend on the order controls are added to their parents.
    ''' </summary>
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents PictureBox8 As PictureBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents PictureBox10 As PictureBox
    Friend WithEvents PictureBox9 As PictureBox
    Friend WithEvents PictureBox12 As PictureBox
    Friend WithEvents PictureBox11 As PictureBox
    Friend WithEvents PictureBox20 As PictureBox
    Friend WithEvents PictureBox19 As PictureBox
    Friend WithEvents PictureBox18 As PictureBox
    Friend WithEvents PictureBox17 As PictureBox
    Friend WithEvents PictureBox16 As PictureBox
    Friend WithEvents PictureBox15 As PictureBox
    Friend WithEvents PictureBox14 As PictureBox
    Friend WithEvents PictureBox13 As PictureBox
    Friend WithEvents PictureBox25 As PictureBox
    Friend WithEvents PictureBox26 As PictureBox
    Friend WithEvents PictureBox27 As PictureBox
    Friend WithEvents PictureBox28 As PictureBox
    Friend WithEvents PictureBox24 As PictureBox
    Friend WithEvents PictureBox23 As PictureBox
    Friend WithEvents PictureBox22 As PictureBox
    Friend WithEvents PictureBox21 As PictureBox
    Friend WithEvents PictureBox33 As PictureBox
    Friend WithEvents PictureBox34 As PictureBox
    Friend WithEvents PictureBox35 As PictureBox
    Friend WithEvents PictureBox36 As PictureBox
    Friend WithEvents PictureBox29 As PictureBox
    Friend WithEvents PictureBox30 As PictureBox
    Friend WithEvents PictureBox31 As PictureBox
    Friend WithEvents PictureBox32 As PictureBox
    Friend WithEvents tsPage As ToolStripStatusLabel
    Friend WithEvents tlpContinue As TableLayoutPanel
    Friend WithEvents panelSettings As Panel
    Friend WithEvents cmdSettings As Button
    Friend WithEvents lblHomePage As LinkLabel
    Friend WithEvents lblFAQs As LinkLabel
    Friend WithEvents cmdLicense As Button
    Friend WithEvents cmdAbout As Button
    Friend WithEvents lblPurchase As LinkLabel
    Friend WithEvents lblIssue As Label
    Friend WithEvents lblHelp As LinkLabel
    Friend WithEvents llRemoveSecurity As LinkLabel
    Friend WithEvents llRemoveWatermark As LinkLabel
    ''' <summary>
    ''' A ToolTip is a component rather than a control, so it is not placed on the form's surface
    ''' and attaches text to other controls instead.
    ''' </summary>
    Friend WithEvents TT As ToolTip
    Friend WithEvents chkNewUpdate As LinkLabel
    Friend WithEvents cmdBates As Button
    Friend WithEvents tsBatesApplied As ToolStripStatusLabel
    Friend WithEvents llRemoveBates As LinkLabel

    ''' <summary>
    ''' Private string that is Nothing until assigned, so code reading it must handle the unset
    ''' case.
    ''' </summary>
    Private strZipOrTiffFileName As String
    ''' <summary>
    ''' Holds a ListView column header; while it is Nothing, no column has been recorded, so sort
    ''' logic comparing against it sees a first click as a new column.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    ''' <summary>
    ''' Keeps a ListView item between events; it stays Nothing until set and keeps pointing at the
    ''' item even after that item is removed from the list.
    ''' </summary>
    Private hitItem As ListViewItem
    ''' <summary>
    ''' A class-level Dim field is Private by default, so this has the same access as the three
    ''' fields above it and also starts as Nothing.
    ''' </summary>
    Dim strChosenFilePathTT As String
End Class
