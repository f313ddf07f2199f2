<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMySettings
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
        Me.chkTagTaskToCategories = New System.Windows.Forms.CheckBox()
        Me.chkTagProjectToCategories = New System.Windows.Forms.CheckBox()
        Me.chkAddProjectColorCodes = New System.Windows.Forms.CheckBox()
        Me.chkAutoSyncToDB = New System.Windows.Forms.CheckBox()
        Me.chkShowConfirmationWhenSyncSuccess = New System.Windows.Forms.CheckBox()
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.gbUIPlacementDesc.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkTagTaskToCategories
        '
        Me.chkTagTaskToCategories.AutoSize = True
        Me.chkTagTaskToCategories.Location = New System.Drawing.Point(16, 69)
        Me.chkTagTaskToCategories.Name = "chkTagTaskToCategories"
        Me.chkTagTaskToCategories.Size = New System.Drawing.Size(313, 17)
        Me.chkTagTaskToCategories.TabIndex = 3
        Me.chkTagTaskToCategories.Text = "Add Activity to the categories field of the item when tagged"
        Me.chkTagTaskToCategories.UseVisualStyleBackColor = True
        '
        'chkTagProjectToCategories
        '
        Me.chkTagProjectToCategories.AutoSize = True
        Me.chkTagProjectToCategories.Location = New System.Drawing.Point(16, 51)
        Me.chkTagProjectToCategories.Name = "chkTagProjectToCategories"
        Me.chkTagProjectToCategories.Size = New System.Drawing.Size(311, 17)
        Me.chkTagProjectToCategories.TabIndex = 2
        Me.chkTagProjectToCategories.Text = "Add Project to the categories field of the item when tagged"
        Me.chkTagProjectToCategories.UseVisualStyleBackColor = True
        '
        'chkAddProjectColorCodes
        '
        Me.chkAddProjectColorCodes.AutoSize = True
        Me.chkAddProjectColorCodes.Location = New System.Drawing.Point(16, 33)
        Me.chkAddProjectColorCodes.Name = "chkAddProjectColorCodes"
        Me.chkAddProjectColorCodes.Size = New System.Drawing.Size(476, 17)
        Me.chkAddProjectColorCodes.TabIndex = 1
        Me.chkAddProjectColorCodes.Text = "Add Project Color Codes to Master Category List (Only applicable to Outlook 2007" & _
    " and above)"
        Me.chkAddProjectColorCodes.UseVisualStyleBackColor = True
        '
        'chkAutoSyncToDB
        '
        Me.chkAutoSyncToDB.AutoSize = True
        Me.chkAutoSyncToDB.Location = New System.Drawing.Point(16, 10)
        Me.chkAutoSyncToDB.Name = "chkAutoSyncToDB"
        Me.chkAutoSyncToDB.Size = New System.Drawing.Size(448, 17)
        Me.chkAutoSyncToDB.TabIndex = 0
        Me.chkAutoSyncToDB.Text = "Allow automatic synchronization of settings from Project Database to Outlook at s" & _
    "tartup"
        Me.chkAutoSyncToDB.UseVisualStyleBackColor = True
        '
        'chkShowConfirmationWhenSyncSuccess
        '
        Me.chkShowConfirmationWhenSyncSuccess.AutoSize = True
        Me.chkShowConfirmationWhenSyncSuccess.Location = New System.Drawing.Point(16, 92)
        Me.chkShowConfirmationWhenSyncSuccess.Name = "chkShowConfirmationWhenSyncSuccess"
        Me.chkShowConfirmationWhenSyncSuccess.Size = New System.Drawing.Size(565, 17)
        Me.chkShowConfirmationWhenSyncSuccess.TabIndex = 4
        Me.chkShowConfirmationWhenSyncSuccess.Text = "Display a confirmation message when projects and other Team TimeSheet settings are" & _
    " synchronized successfully"
        Me.chkShowConfirmationWhenSyncSuccess.UseVisualStyleBackColor = True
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
        Me.gbUIPlacementDesc.Size = New System.Drawing.Size(620, 382)
        Me.gbUIPlacementDesc.TabIndex = 0
        Me.gbUIPlacementDesc.TabStop = False
        Me.gbUIPlacementDesc.Text = "Ribbon placement for Team TimeSheet toolbars in Outlook"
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
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(640, 420)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage1.Controls.Add(Me.chkAddProjectColorCodes)
        Me.TabPage1.Controls.Add(Me.chkTagProjectToCategories)
        Me.TabPage1.Controls.Add(Me.chkShowConfirmationWhenSyncSuccess)
        Me.TabPage1.Controls.Add(Me.chkAutoSyncToDB)
        Me.TabPage1.Controls.Add(Me.chkTagTaskToCategories)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(632, 394)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage2.Controls.Add(Me.gbUIPlacementDesc)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(632, 394)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "User Interface"
        '
        'ucMySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucMySettings"
        Me.Size = New System.Drawing.Size(640, 420)
        Me.gbUIPlacementDesc.ResumeLayout(False)
        Me.gbUIPlacementDesc.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkTagTaskToCategories As System.Windows.Forms.CheckBox
    Friend WithEvents chkTagProjectToCategories As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddProjectColorCodes As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoSyncToDB As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowConfirmationWhenSyncSuccess As System.Windows.Forms.CheckBox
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
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
End Class
