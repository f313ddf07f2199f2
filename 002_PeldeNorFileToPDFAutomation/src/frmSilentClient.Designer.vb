<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSilentClient
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSilentClient))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabelWwwpeldenorcom = New System.Windows.Forms.LinkLabel()
        Me.objNI = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cmsIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdStartAutomation = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdPauseAutomation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExplorerMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdOutputSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdHelpManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdHowTo14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdShutdownAutomation = New System.Windows.Forms.ToolStripMenuItem()
        Me.timerStartup = New System.Windows.Forms.Timer(Me.components)
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsIcon.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(144, 82)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'lblInfo
        '
        Me.lblInfo.ForeColor = System.Drawing.Color.White
        Me.lblInfo.Location = New System.Drawing.Point(158, 37)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(319, 51)
        Me.lblInfo.TabIndex = 1
        Me.lblInfo.Text = "Convert documents to PDF automatically"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.ForeColor = System.Drawing.Color.White
        Me.lbl2.Location = New System.Drawing.Point(156, 9)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(252, 26)
        Me.lbl2.TabIndex = 0
        Me.lbl2.Text = "PDF Automation Service"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(158, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Please wait, loading....."
        '
        'LinkLabelWwwpeldenorcom
        '
        Me.LinkLabelWwwpeldenorcom.AutoSize = True
        Me.LinkLabelWwwpeldenorcom.ForeColor = System.Drawing.Color.White
        Me.LinkLabelWwwpeldenorcom.LinkColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LinkLabelWwwpeldenorcom.Location = New System.Drawing.Point(12, 91)
        Me.LinkLabelWwwpeldenorcom.Name = "LinkLabelWwwpeldenorcom"
        Me.LinkLabelWwwpeldenorcom.Size = New System.Drawing.Size(119, 13)
        Me.LinkLabelWwwpeldenorcom.TabIndex = 3
        Me.LinkLabelWwwpeldenorcom.TabStop = True
        Me.LinkLabelWwwpeldenorcom.Text = "www.peldenor.com"
        '
        'objNI
        '
        Me.objNI.ContextMenuStrip = Me.cmsIcon
        Me.objNI.Icon = CType(resources.GetObject("objNI.Icon"), System.Drawing.Icon)
        Me.objNI.Text = "PeldeNor PDF Automation Service"
        Me.objNI.Visible = True
        '
        'cmsIcon
        '
        Me.cmsIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdStartAutomation, Me.cmdPauseAutomation, Me.ToolStripSeparator1, Me.cmdExplorerMode, Me.cmdOutputSettings, Me.ToolStripSeparator2, Me.cmdHelpManual, Me.cmdHowTo, Me.cmdLicense, Me.cmdAbout, Me.ToolStripSeparator3, Me.cmdShutdownAutomation})
        Me.cmsIcon.Name = "cmsIcon"
        Me.cmsIcon.Size = New System.Drawing.Size(180, 242)
        '
        'cmdStartAutomation
        '
        Me.cmdStartAutomation.Name = "cmdStartAutomation"
        Me.cmdStartAutomation.Size = New System.Drawing.Size(179, 22)
        Me.cmdStartAutomation.Text = "Start Automation"
        '
        'cmdPauseAutomation
        '
        Me.cmdPauseAutomation.Name = "cmdPauseAutomation"
        Me.cmdPauseAutomation.Size = New System.Drawing.Size(179, 22)
        Me.cmdPauseAutomation.Text = "Pause Automation"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(176, 6)
        '
        'cmdExplorerMode
        '
        Me.cmdExplorerMode.Name = "cmdExplorerMode"
        Me.cmdExplorerMode.Size = New System.Drawing.Size(179, 22)
        Me.cmdExplorerMode.Text = "Explorer Mode"
        '
        'cmdOutputSettings
        '
        Me.cmdOutputSettings.Name = "cmdOutputSettings"
        Me.cmdOutputSettings.Size = New System.Drawing.Size(179, 22)
        Me.cmdOutputSettings.Text = "Output Settings"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(176, 6)
        '
        'cmdHelpManual
        '
        Me.cmdHelpManual.Name = "cmdHelpManual"
        Me.cmdHelpManual.Size = New System.Drawing.Size(179, 22)
        Me.cmdHelpManual.Text = "Help Manual"
        '
        'cmdHowTo
        '
        Me.cmdHowTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdHowTo1, Me.cmdHowTo2, Me.cmdHowTo3, Me.cmdHowTo4, Me.cmdHowTo5, Me.cmdHowTo6, Me.cmdHowTo7, Me.cmdHowTo8, Me.cmdHowTo9, Me.cmdHowTo10, Me.cmdHowTo11, Me.cmdHowTo12, Me.cmdHowTo13, Me.cmdHowTo14})
        Me.cmdHowTo.Name = "cmdHowTo"
        Me.cmdHowTo.Size = New System.Drawing.Size(179, 22)
        Me.cmdHowTo.Text = "How To ?"
        '
        'cmdHowTo1
        '
        Me.cmdHowTo1.Name = "cmdHowTo1"
        Me.cmdHowTo1.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo1.Text = "Convert a document to a PDF file"
        '
        'cmdHowTo2
        '
        Me.cmdHowTo2.Name = "cmdHowTo2"
        Me.cmdHowTo2.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo2.Text = "Convert multiple documents to PDF files"
        '
        'cmdHowTo3
        '
        Me.cmdHowTo3.Name = "cmdHowTo3"
        Me.cmdHowTo3.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo3.Text = "Combine multiple documents into One PDF"
        '
        'cmdHowTo4
        '
        Me.cmdHowTo4.Name = "cmdHowTo4"
        Me.cmdHowTo4.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo4.Text = "Combine multiple PDF documents into One"
        '
        'cmdHowTo5
        '
        Me.cmdHowTo5.Name = "cmdHowTo5"
        Me.cmdHowTo5.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo5.Text = "Convert ZIP to PDF files or combine to one PDF"
        '
        'cmdHowTo6
        '
        Me.cmdHowTo6.Name = "cmdHowTo6"
        Me.cmdHowTo6.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo6.Text = "Convert TIFF image to PDF"
        '
        'cmdHowTo7
        '
        Me.cmdHowTo7.Name = "cmdHowTo7"
        Me.cmdHowTo7.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo7.Text = "Convert MSG or EML file to PDF files"
        '
        'cmdHowTo8
        '
        Me.cmdHowTo8.Name = "cmdHowTo8"
        Me.cmdHowTo8.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo8.Text = "Convert folder to PDF files"
        '
        'cmdHowTo9
        '
        Me.cmdHowTo9.Name = "cmdHowTo9"
        Me.cmdHowTo9.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo9.Text = "Append documents to an existing PDF file"
        '
        'cmdHowTo10
        '
        Me.cmdHowTo10.Name = "cmdHowTo10"
        Me.cmdHowTo10.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo10.Text = "Create a PDF Portfolio from documents"
        '
        'cmdHowTo11
        '
        Me.cmdHowTo11.Name = "cmdHowTo11"
        Me.cmdHowTo11.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo11.Text = "Add my company logo as watermark in my PDF documents"
        '
        'cmdHowTo12
        '
        Me.cmdHowTo12.Name = "cmdHowTo12"
        Me.cmdHowTo12.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo12.Text = "Add my name or brand as watermark in my PDF documents"
        '
        'cmdHowTo13
        '
        Me.cmdHowTo13.Name = "cmdHowTo13"
        Me.cmdHowTo13.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo13.Text = "Create a PDF document that requires a password to open"
        '
        'cmdHowTo14
        '
        Me.cmdHowTo14.Name = "cmdHowTo14"
        Me.cmdHowTo14.Size = New System.Drawing.Size(390, 22)
        Me.cmdHowTo14.Text = "Apply security restrictions to my PDF documents"
        '
        'cmdLicense
        '
        Me.cmdLicense.Name = "cmdLicense"
        Me.cmdLicense.Size = New System.Drawing.Size(179, 22)
        Me.cmdLicense.Text = "License Information"
        '
        'cmdAbout
        '
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Size = New System.Drawing.Size(179, 22)
        Me.cmdAbout.Text = "About"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(176, 6)
        '
        'cmdShutdownAutomation
        '
        Me.cmdShutdownAutomation.Name = "cmdShutdownAutomation"
        Me.cmdShutdownAutomation.Size = New System.Drawing.Size(179, 22)
        Me.cmdShutdownAutomation.Text = "Shutdown"
        '
        'timerStartup
        '
        Me.timerStartup.Enabled = True
        Me.timerStartup.Interval = 6000
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "start")
        Me.il16.Images.SetKeyName(1, "pause")
        Me.il16.Images.SetKeyName(2, "stop")
        Me.il16.Images.SetKeyName(3, "outputsettings")
        Me.il16.Images.SetKeyName(4, "explorermode")
        Me.il16.Images.SetKeyName(5, "help")
        Me.il16.Images.SetKeyName(6, "hint")
        '
        'frmSilentClient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.ClientSize = New System.Drawing.Size(489, 112)
        Me.Controls.Add(Me.LinkLabelWwwpeldenorcom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSilentClient"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Loading Automation Service..."
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsIcon.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents LinkLabelWwwpeldenorcom As System.Windows.Forms.LinkLabel
    Private WithEvents objNI As System.Windows.Forms.NotifyIcon
    Friend WithEvents timerStartup As System.Windows.Forms.Timer
    Friend WithEvents cmsIcon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmdPauseAutomation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdStartAutomation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdShutdownAutomation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents cmdExplorerMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdOutputSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdHelpManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdHowTo14 As System.Windows.Forms.ToolStripMenuItem
End Class
