Partial Class frmSearch
    Inherits System.Windows.Forms.Form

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
End Class
