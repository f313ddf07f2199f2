<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFormOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucFormOptions))
        Me.txtLogoURL = New System.Windows.Forms.TextBox()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.lblLogoEg = New System.Windows.Forms.Label()
        Me.lblLogoYourOwn = New System.Windows.Forms.Label()
        Me.lblLogoSize = New System.Windows.Forms.Label()
        Me.lblLogoCurrentImage = New System.Windows.Forms.Label()
        Me.lblSelectLogoImage = New System.Windows.Forms.Label()
        Me.chkMandatoryTask = New System.Windows.Forms.CheckBox()
        Me.chkMandatoryProject = New System.Windows.Forms.CheckBox()
        Me.lblActivity = New System.Windows.Forms.Label()
        Me.txtActivityTitle = New System.Windows.Forms.TextBox()
        Me.txtProjectTitle = New System.Windows.Forms.TextBox()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.lblTitleToUse = New System.Windows.Forms.Label()
        Me.picAMT = New System.Windows.Forms.PictureBox()
        Me.cmdPickLogo = New System.Windows.Forms.Button()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.picOriginal = New System.Windows.Forms.PictureBox()
        Me.chkAutoComplete = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Captions = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.gbUIPlacementDesc = New System.Windows.Forms.GroupBox()
        Me.chkDedicatedRibbonTabInspector = New System.Windows.Forms.CheckBox()
        Me.lblExplorerWindow = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.optExplorerRibbonLast = New System.Windows.Forms.RadioButton()
        Me.optExplorerRibbonFirst = New System.Windows.Forms.RadioButton()
        Me.lblnspectorWindow = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.optInspectorRibbonLast = New System.Windows.Forms.RadioButton()
        Me.optInspectorRibbonFirst = New System.Windows.Forms.RadioButton()
        Me.lblRibbonRestartRequired = New System.Windows.Forms.Label()
        Me.chkDedicatedRibbonTabExplorer = New System.Windows.Forms.CheckBox()
        Me.chkCheckNewVersion = New System.Windows.Forms.CheckBox()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOriginal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.Captions.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.gbUIPlacementDesc.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtLogoURL
        '
        Me.txtLogoURL.Location = New System.Drawing.Point(6, 54)
        Me.txtLogoURL.Name = "txtLogoURL"
        Me.txtLogoURL.Size = New System.Drawing.Size(521, 21)
        Me.txtLogoURL.TabIndex = 2
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(567, 48)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(87, 30)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'lblLogoEg
        '
        Me.lblLogoEg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoEg.Location = New System.Drawing.Point(3, 77)
        Me.lblLogoEg.Name = "lblLogoEg"
        Me.lblLogoEg.Size = New System.Drawing.Size(458, 18)
        Me.lblLogoEg.TabIndex = 6
        Me.lblLogoEg.Text = "Eg. \\Server\Image\logo.gif, or http://www.mycompany.com/images/logo.gif"
        '
        'lblLogoYourOwn
        '
        Me.lblLogoYourOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoYourOwn.Location = New System.Drawing.Point(6, 13)
        Me.lblLogoYourOwn.Name = "lblLogoYourOwn"
        Me.lblLogoYourOwn.Size = New System.Drawing.Size(533, 18)
        Me.lblLogoYourOwn.TabIndex = 0
        Me.lblLogoYourOwn.Text = "Substitute the logo with your own "
        '
        'lblLogoSize
        '
        Me.lblLogoSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoSize.Location = New System.Drawing.Point(216, 198)
        Me.lblLogoSize.Name = "lblLogoSize"
        Me.lblLogoSize.Size = New System.Drawing.Size(144, 18)
        Me.lblLogoSize.TabIndex = 8
        Me.lblLogoSize.Text = "144 x 82"
        Me.lblLogoSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLogoCurrentImage
        '
        Me.lblLogoCurrentImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoCurrentImage.Location = New System.Drawing.Point(66, 198)
        Me.lblLogoCurrentImage.Name = "lblLogoCurrentImage"
        Me.lblLogoCurrentImage.Size = New System.Drawing.Size(144, 18)
        Me.lblLogoCurrentImage.TabIndex = 7
        Me.lblLogoCurrentImage.Text = "Current Image"
        Me.lblLogoCurrentImage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSelectLogoImage
        '
        Me.lblSelectLogoImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectLogoImage.Location = New System.Drawing.Point(3, 33)
        Me.lblSelectLogoImage.Name = "lblSelectLogoImage"
        Me.lblSelectLogoImage.Size = New System.Drawing.Size(458, 18)
        Me.lblSelectLogoImage.TabIndex = 1
        Me.lblSelectLogoImage.Text = "Specify an image file from your network share or from the web"
        Me.lblSelectLogoImage.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkMandatoryTask
        '
        Me.chkMandatoryTask.Location = New System.Drawing.Point(318, 64)
        Me.chkMandatoryTask.Name = "chkMandatoryTask"
        Me.chkMandatoryTask.Size = New System.Drawing.Size(383, 18)
        Me.chkMandatoryTask.TabIndex = 6
        Me.chkMandatoryTask.Text = "Mandatory for Reporting"
        Me.chkMandatoryTask.UseVisualStyleBackColor = True
        '
        'chkMandatoryProject
        '
        Me.chkMandatoryProject.Location = New System.Drawing.Point(318, 37)
        Me.chkMandatoryProject.Name = "chkMandatoryProject"
        Me.chkMandatoryProject.Size = New System.Drawing.Size(383, 18)
        Me.chkMandatoryProject.TabIndex = 3
        Me.chkMandatoryProject.Text = "Mandatory for Reporting"
        Me.chkMandatoryProject.UseVisualStyleBackColor = True
        '
        'lblActivity
        '
        Me.lblActivity.AutoSize = True
        Me.lblActivity.Location = New System.Drawing.Point(18, 61)
        Me.lblActivity.Name = "lblActivity"
        Me.lblActivity.Size = New System.Drawing.Size(62, 13)
        Me.lblActivity.TabIndex = 4
        Me.lblActivity.Text = "For Activity"
        '
        'txtActivityTitle
        '
        Me.txtActivityTitle.Location = New System.Drawing.Point(130, 61)
        Me.txtActivityTitle.Name = "txtActivityTitle"
        Me.txtActivityTitle.Size = New System.Drawing.Size(179, 21)
        Me.txtActivityTitle.TabIndex = 5
        '
        'txtProjectTitle
        '
        Me.txtProjectTitle.Location = New System.Drawing.Point(130, 34)
        Me.txtProjectTitle.Name = "txtProjectTitle"
        Me.txtProjectTitle.Size = New System.Drawing.Size(179, 21)
        Me.txtProjectTitle.TabIndex = 2
        '
        'lblProject
        '
        Me.lblProject.AutoSize = True
        Me.lblProject.Location = New System.Drawing.Point(18, 37)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(60, 13)
        Me.lblProject.TabIndex = 1
        Me.lblProject.Text = "For Project"
        '
        'lblTitleToUse
        '
        Me.lblTitleToUse.AutoSize = True
        Me.lblTitleToUse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleToUse.Location = New System.Drawing.Point(18, 13)
        Me.lblTitleToUse.Name = "lblTitleToUse"
        Me.lblTitleToUse.Size = New System.Drawing.Size(70, 13)
        Me.lblTitleToUse.TabIndex = 0
        Me.lblTitleToUse.Text = "Title to use"
        '
        'picAMT
        '
        Me.picAMT.Image = CType(resources.GetObject("picAMT.Image"), System.Drawing.Image)
        Me.picAMT.Location = New System.Drawing.Point(134, 113)
        Me.picAMT.Name = "picAMT"
        Me.picAMT.Size = New System.Drawing.Size(144, 82)
        Me.picAMT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picAMT.TabIndex = 126
        Me.picAMT.TabStop = False
        '
        'cmdPickLogo
        '
        Me.cmdPickLogo.Image = CType(resources.GetObject("cmdPickLogo.Image"), System.Drawing.Image)
        Me.cmdPickLogo.Location = New System.Drawing.Point(532, 48)
        Me.cmdPickLogo.Name = "cmdPickLogo"
        Me.cmdPickLogo.Size = New System.Drawing.Size(32, 30)
        Me.cmdPickLogo.TabIndex = 3
        Me.cmdPickLogo.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Image = CType(resources.GetObject("cmdReset.Image"), System.Drawing.Image)
        Me.cmdReset.Location = New System.Drawing.Point(660, 48)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(32, 30)
        Me.cmdReset.TabIndex = 5
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'picOriginal
        '
        Me.picOriginal.Image = CType(resources.GetObject("picOriginal.Image"), System.Drawing.Image)
        Me.picOriginal.Location = New System.Drawing.Point(306, 113)
        Me.picOriginal.Name = "picOriginal"
        Me.picOriginal.Size = New System.Drawing.Size(144, 82)
        Me.picOriginal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picOriginal.TabIndex = 128
        Me.picOriginal.TabStop = False
        Me.picOriginal.Visible = False
        '
        'chkAutoComplete
        '
        Me.chkAutoComplete.Location = New System.Drawing.Point(130, 88)
        Me.chkAutoComplete.Name = "chkAutoComplete"
        Me.chkAutoComplete.Size = New System.Drawing.Size(561, 18)
        Me.chkAutoComplete.TabIndex = 7
        Me.chkAutoComplete.Text = "Allow me to type into Project/Activity drop down boxes for auto complete"
        Me.chkAutoComplete.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Captions)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(705, 430)
        Me.TabControl1.TabIndex = 0
        '
        'Captions
        '
        Me.Captions.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Captions.Controls.Add(Me.lblTitleToUse)
        Me.Captions.Controls.Add(Me.chkAutoComplete)
        Me.Captions.Controls.Add(Me.lblProject)
        Me.Captions.Controls.Add(Me.txtProjectTitle)
        Me.Captions.Controls.Add(Me.txtActivityTitle)
        Me.Captions.Controls.Add(Me.lblActivity)
        Me.Captions.Controls.Add(Me.chkMandatoryProject)
        Me.Captions.Controls.Add(Me.chkMandatoryTask)
        Me.Captions.Location = New System.Drawing.Point(4, 22)
        Me.Captions.Name = "Captions"
        Me.Captions.Padding = New System.Windows.Forms.Padding(3)
        Me.Captions.Size = New System.Drawing.Size(697, 404)
        Me.Captions.TabIndex = 0
        Me.Captions.Text = "General"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage3.Controls.Add(Me.lblLogoYourOwn)
        Me.TabPage3.Controls.Add(Me.picOriginal)
        Me.TabPage3.Controls.Add(Me.lblSelectLogoImage)
        Me.TabPage3.Controls.Add(Me.cmdReset)
        Me.TabPage3.Controls.Add(Me.lblLogoCurrentImage)
        Me.TabPage3.Controls.Add(Me.picAMT)
        Me.TabPage3.Controls.Add(Me.lblLogoSize)
        Me.TabPage3.Controls.Add(Me.cmdPickLogo)
        Me.TabPage3.Controls.Add(Me.lblLogoEg)
        Me.TabPage3.Controls.Add(Me.txtLogoURL)
        Me.TabPage3.Controls.Add(Me.cmdApply)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(697, 404)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Form"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage2.Controls.Add(Me.chkCheckNewVersion)
        Me.TabPage2.Controls.Add(Me.gbUIPlacementDesc)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(697, 404)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "User Interface"
        '
        'gbUIPlacementDesc
        '
        Me.gbUIPlacementDesc.Controls.Add(Me.chkDedicatedRibbonTabInspector)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblExplorerWindow)
        Me.gbUIPlacementDesc.Controls.Add(Me.Panel5)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblnspectorWindow)
        Me.gbUIPlacementDesc.Controls.Add(Me.Panel4)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblRibbonRestartRequired)
        Me.gbUIPlacementDesc.Controls.Add(Me.chkDedicatedRibbonTabExplorer)
        Me.gbUIPlacementDesc.Location = New System.Drawing.Point(6, 6)
        Me.gbUIPlacementDesc.Name = "gbUIPlacementDesc"
        Me.gbUIPlacementDesc.Size = New System.Drawing.Size(685, 249)
        Me.gbUIPlacementDesc.TabIndex = 0
        Me.gbUIPlacementDesc.TabStop = False
        Me.gbUIPlacementDesc.Text = "Ribbon placement for TimeSheet toolbars in Outlook"
        '
        'chkDedicatedRibbonTabInspector
        '
        Me.chkDedicatedRibbonTabInspector.AutoSize = True
        Me.chkDedicatedRibbonTabInspector.Location = New System.Drawing.Point(23, 154)
        Me.chkDedicatedRibbonTabInspector.Name = "chkDedicatedRibbonTabInspector"
        Me.chkDedicatedRibbonTabInspector.Size = New System.Drawing.Size(225, 17)
        Me.chkDedicatedRibbonTabInspector.TabIndex = 5
        Me.chkDedicatedRibbonTabInspector.Text = "Use a dedicated tab on Inspector window"
        Me.chkDedicatedRibbonTabInspector.UseVisualStyleBackColor = True
        '
        'lblExplorerWindow
        '
        Me.lblExplorerWindow.AutoSize = True
        Me.lblExplorerWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExplorerWindow.Location = New System.Drawing.Point(18, 22)
        Me.lblExplorerWindow.Name = "lblExplorerWindow"
        Me.lblExplorerWindow.Size = New System.Drawing.Size(114, 13)
        Me.lblExplorerWindow.TabIndex = 0
        Me.lblExplorerWindow.Text = "In Explorer window"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optExplorerRibbonLast)
        Me.Panel5.Controls.Add(Me.optExplorerRibbonFirst)
        Me.Panel5.Location = New System.Drawing.Point(18, 35)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(532, 24)
        Me.Panel5.TabIndex = 1
        '
        'optExplorerRibbonLast
        '
        Me.optExplorerRibbonLast.AutoSize = True
        Me.optExplorerRibbonLast.Location = New System.Drawing.Point(247, 4)
        Me.optExplorerRibbonLast.Name = "optExplorerRibbonLast"
        Me.optExplorerRibbonLast.Size = New System.Drawing.Size(97, 17)
        Me.optExplorerRibbonLast.TabIndex = 1
        Me.optExplorerRibbonLast.TabStop = True
        Me.optExplorerRibbonLast.Text = "Last Placement"
        Me.optExplorerRibbonLast.UseVisualStyleBackColor = True
        '
        'optExplorerRibbonFirst
        '
        Me.optExplorerRibbonFirst.AutoSize = True
        Me.optExplorerRibbonFirst.Location = New System.Drawing.Point(11, 3)
        Me.optExplorerRibbonFirst.Name = "optExplorerRibbonFirst"
        Me.optExplorerRibbonFirst.Size = New System.Drawing.Size(98, 17)
        Me.optExplorerRibbonFirst.TabIndex = 0
        Me.optExplorerRibbonFirst.TabStop = True
        Me.optExplorerRibbonFirst.Text = "First Placement"
        Me.optExplorerRibbonFirst.UseVisualStyleBackColor = True
        '
        'lblnspectorWindow
        '
        Me.lblnspectorWindow.AutoSize = True
        Me.lblnspectorWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnspectorWindow.Location = New System.Drawing.Point(20, 104)
        Me.lblnspectorWindow.Name = "lblnspectorWindow"
        Me.lblnspectorWindow.Size = New System.Drawing.Size(124, 13)
        Me.lblnspectorWindow.TabIndex = 3
        Me.lblnspectorWindow.Text = "In Inspector Window"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.optInspectorRibbonLast)
        Me.Panel4.Controls.Add(Me.optInspectorRibbonFirst)
        Me.Panel4.Location = New System.Drawing.Point(20, 123)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(530, 25)
        Me.Panel4.TabIndex = 4
        '
        'optInspectorRibbonLast
        '
        Me.optInspectorRibbonLast.AutoSize = True
        Me.optInspectorRibbonLast.Location = New System.Drawing.Point(245, 0)
        Me.optInspectorRibbonLast.Name = "optInspectorRibbonLast"
        Me.optInspectorRibbonLast.Size = New System.Drawing.Size(97, 17)
        Me.optInspectorRibbonLast.TabIndex = 0
        Me.optInspectorRibbonLast.TabStop = True
        Me.optInspectorRibbonLast.Text = "Last Placement"
        Me.optInspectorRibbonLast.UseVisualStyleBackColor = True
        '
        'optInspectorRibbonFirst
        '
        Me.optInspectorRibbonFirst.AutoSize = True
        Me.optInspectorRibbonFirst.Location = New System.Drawing.Point(11, 3)
        Me.optInspectorRibbonFirst.Name = "optInspectorRibbonFirst"
        Me.optInspectorRibbonFirst.Size = New System.Drawing.Size(98, 17)
        Me.optInspectorRibbonFirst.TabIndex = 1
        Me.optInspectorRibbonFirst.TabStop = True
        Me.optInspectorRibbonFirst.Text = "First Placement"
        Me.optInspectorRibbonFirst.UseVisualStyleBackColor = True
        '
        'lblRibbonRestartRequired
        '
        Me.lblRibbonRestartRequired.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRibbonRestartRequired.Location = New System.Drawing.Point(6, 174)
        Me.lblRibbonRestartRequired.Name = "lblRibbonRestartRequired"
        Me.lblRibbonRestartRequired.Size = New System.Drawing.Size(546, 25)
        Me.lblRibbonRestartRequired.TabIndex = 6
        Me.lblRibbonRestartRequired.Text = "Please note that changes in these ribbon settings would be applied only after Out" & _
    "look restart"
        Me.lblRibbonRestartRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkDedicatedRibbonTabExplorer
        '
        Me.chkDedicatedRibbonTabExplorer.AutoSize = True
        Me.chkDedicatedRibbonTabExplorer.Location = New System.Drawing.Point(23, 65)
        Me.chkDedicatedRibbonTabExplorer.Name = "chkDedicatedRibbonTabExplorer"
        Me.chkDedicatedRibbonTabExplorer.Size = New System.Drawing.Size(219, 17)
        Me.chkDedicatedRibbonTabExplorer.TabIndex = 2
        Me.chkDedicatedRibbonTabExplorer.Text = "Use a dedicated tab on Explorer window"
        Me.chkDedicatedRibbonTabExplorer.UseVisualStyleBackColor = True
        '
        'chkCheckNewVersion
        '
        Me.chkCheckNewVersion.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkCheckNewVersion.Location = New System.Drawing.Point(6, 261)
        Me.chkCheckNewVersion.Name = "chkCheckNewVersion"
        Me.chkCheckNewVersion.Size = New System.Drawing.Size(602, 21)
        Me.chkCheckNewVersion.TabIndex = 8
        Me.chkCheckNewVersion.Text = "Auto-check of new version from www.product-updates.example and offer to install if a new" & _
    " version is available"
        Me.chkCheckNewVersion.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkCheckNewVersion.UseVisualStyleBackColor = True
        '
        'ucFormOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucFormOptions"
        Me.Size = New System.Drawing.Size(705, 430)
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOriginal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.Captions.ResumeLayout(False)
        Me.Captions.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.gbUIPlacementDesc.ResumeLayout(False)
        Me.gbUIPlacementDesc.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picAMT As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPickLogo As System.Windows.Forms.Button
    Friend WithEvents txtLogoURL As System.Windows.Forms.TextBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents lblLogoEg As System.Windows.Forms.Label
    Friend WithEvents lblLogoYourOwn As System.Windows.Forms.Label
    Friend WithEvents lblLogoSize As System.Windows.Forms.Label
    Friend WithEvents lblLogoCurrentImage As System.Windows.Forms.Label
    Friend WithEvents lblSelectLogoImage As System.Windows.Forms.Label
    Friend WithEvents chkMandatoryTask As System.Windows.Forms.CheckBox
    Friend WithEvents chkMandatoryProject As System.Windows.Forms.CheckBox
    Friend WithEvents lblActivity As System.Windows.Forms.Label
    Friend WithEvents txtActivityTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtProjectTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents lblTitleToUse As System.Windows.Forms.Label
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents picOriginal As System.Windows.Forms.PictureBox
    Friend WithEvents chkAutoComplete As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Captions As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents gbUIPlacementDesc As System.Windows.Forms.GroupBox
    Friend WithEvents chkDedicatedRibbonTabInspector As System.Windows.Forms.CheckBox
    Friend WithEvents lblExplorerWindow As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents optExplorerRibbonLast As System.Windows.Forms.RadioButton
    Friend WithEvents optExplorerRibbonFirst As System.Windows.Forms.RadioButton
    Friend WithEvents lblnspectorWindow As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents optInspectorRibbonLast As System.Windows.Forms.RadioButton
    Friend WithEvents optInspectorRibbonFirst As System.Windows.Forms.RadioButton
    Friend WithEvents lblRibbonRestartRequired As System.Windows.Forms.Label
    Friend WithEvents chkDedicatedRibbonTabExplorer As System.Windows.Forms.CheckBox
    Friend WithEvents chkCheckNewVersion As System.Windows.Forms.CheckBox

End Class
