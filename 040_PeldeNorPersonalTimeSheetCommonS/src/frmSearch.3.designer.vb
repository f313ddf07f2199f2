Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbDurationValue As System.Windows.Forms.TextBox
    Friend WithEvents cboOperators As System.Windows.Forms.ComboBox
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepReply As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepEdit As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepResolved As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExport As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ExportAsWebPageHTMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsXPSDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsSingleArchivedWebpageMHTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsWordDocument972003DOCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsWordDocument20072010DOCXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsRichTextRTFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsOpenOfficeDocumentODTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepExport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmdInfo2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdPrint2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepDelete2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdDelete2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExport2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsAdobePDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsXPSDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWord972003DocumentdocToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWord20072016DocumentdocxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsRichTextrtfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsOpenOfficeDocumentodtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWebpagehtmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsArchivedWebpagemhtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsExportReport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcel20072013xlsxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Excel932003xlsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Word20072013docxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Word932003docToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AdobePDFpdfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
