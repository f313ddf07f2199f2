<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fSettings))
        Me.chkUseReplyTemplate = New System.Windows.Forms.CheckBox()
        Me.lblDefaultProblemCategory = New System.Windows.Forms.Label()
        Me.cboProblemCategoryNewCase = New System.Windows.Forms.ComboBox()
        Me.cboProblemTypeNewCase = New System.Windows.Forms.ComboBox()
        Me.lblDefaultProblemType = New System.Windows.Forms.Label()
        Me.chkHidePopupMessage = New System.Windows.Forms.CheckBox()
        Me.chkContextMenuOnTop = New System.Windows.Forms.CheckBox()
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
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.chkReplyAll = New System.Windows.Forms.CheckBox()
        Me.gbUIPlacementDesc.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkUseReplyTemplate
        '
        Me.chkUseReplyTemplate.Location = New System.Drawing.Point(12, 36)
        Me.chkUseReplyTemplate.Name = "chkUseReplyTemplate"
        Me.chkUseReplyTemplate.Size = New System.Drawing.Size(574, 30)
        Me.chkUseReplyTemplate.TabIndex = 3
        Me.chkUseReplyTemplate.Text = "Use Reply Template when using KB to reply to an email"
        Me.chkUseReplyTemplate.UseVisualStyleBackColor = True
        '
        'lblDefaultProblemCategory
        '
        Me.lblDefaultProblemCategory.Location = New System.Drawing.Point(9, 116)
        Me.lblDefaultProblemCategory.Name = "lblDefaultProblemCategory"
        Me.lblDefaultProblemCategory.Size = New System.Drawing.Size(326, 20)
        Me.lblDefaultProblemCategory.TabIndex = 4
        Me.lblDefaultProblemCategory.Text = "Default Problem Category of newly generated KB"
        Me.lblDefaultProblemCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboProblemCategoryNewCase
        '
        Me.cboProblemCategoryNewCase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemCategoryNewCase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemCategoryNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemCategoryNewCase.FormattingEnabled = True
        Me.cboProblemCategoryNewCase.Location = New System.Drawing.Point(341, 116)
        Me.cboProblemCategoryNewCase.Name = "cboProblemCategoryNewCase"
        Me.cboProblemCategoryNewCase.Size = New System.Drawing.Size(238, 21)
        Me.cboProblemCategoryNewCase.TabIndex = 5
        '
        'cboProblemTypeNewCase
        '
        Me.cboProblemTypeNewCase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemTypeNewCase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemTypeNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemTypeNewCase.FormattingEnabled = True
        Me.cboProblemTypeNewCase.Location = New System.Drawing.Point(341, 143)
        Me.cboProblemTypeNewCase.Name = "cboProblemTypeNewCase"
        Me.cboProblemTypeNewCase.Size = New System.Drawing.Size(238, 21)
        Me.cboProblemTypeNewCase.TabIndex = 7
        '
        'lblDefaultProblemType
        '
        Me.lblDefaultProblemType.Location = New System.Drawing.Point(9, 143)
        Me.lblDefaultProblemType.Name = "lblDefaultProblemType"
        Me.lblDefaultProblemType.Size = New System.Drawing.Size(326, 21)
        Me.lblDefaultProblemType.TabIndex = 6
        Me.lblDefaultProblemType.Text = "Default Problem Type of newly generated KB"
        Me.lblDefaultProblemType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkHidePopupMessage
        '
        Me.chkHidePopupMessage.Location = New System.Drawing.Point(12, 12)
        Me.chkHidePopupMessage.Name = "chkHidePopupMessage"
        Me.chkHidePopupMessage.Size = New System.Drawing.Size(574, 30)
        Me.chkHidePopupMessage.TabIndex = 1
        Me.chkHidePopupMessage.Text = "Hide pop-up confirmation message"
        Me.chkHidePopupMessage.UseVisualStyleBackColor = True
        '
        'chkContextMenuOnTop
        '
        Me.chkContextMenuOnTop.Location = New System.Drawing.Point(12, 67)
        Me.chkContextMenuOnTop.Name = "chkContextMenuOnTop"
        Me.chkContextMenuOnTop.Size = New System.Drawing.Size(567, 19)
        Me.chkContextMenuOnTop.TabIndex = 8
        Me.chkContextMenuOnTop.Text = "Show helpdesk Context menu on top"
        Me.chkContextMenuOnTop.UseVisualStyleBackColor = True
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
        Me.gbUIPlacementDesc.Location = New System.Drawing.Point(5, 182)
        Me.gbUIPlacementDesc.Name = "gbUIPlacementDesc"
        Me.gbUIPlacementDesc.Size = New System.Drawing.Size(574, 207)
        Me.gbUIPlacementDesc.TabIndex = 9
        Me.gbUIPlacementDesc.TabStop = False
        Me.gbUIPlacementDesc.Text = "Ribbon placement for Issue Tracker toolbars in Outlook 2007, 2010, 2013 and 2016"
        '
        'chkDedicatedRibbonTabInspector
        '
        Me.chkDedicatedRibbonTabInspector.AutoSize = True
        Me.chkDedicatedRibbonTabInspector.Location = New System.Drawing.Point(25, 138)
        Me.chkDedicatedRibbonTabInspector.Name = "chkDedicatedRibbonTabInspector"
        Me.chkDedicatedRibbonTabInspector.Size = New System.Drawing.Size(223, 17)
        Me.chkDedicatedRibbonTabInspector.TabIndex = 5
        Me.chkDedicatedRibbonTabInspector.Text = "Use a dedicated tab on Inspector window"
        Me.chkDedicatedRibbonTabInspector.UseVisualStyleBackColor = True
        '
        'lblExplorerWindow
        '
        Me.lblExplorerWindow.AutoSize = True
        Me.lblExplorerWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExplorerWindow.Location = New System.Drawing.Point(20, 17)
        Me.lblExplorerWindow.Name = "lblExplorerWindow"
        Me.lblExplorerWindow.Size = New System.Drawing.Size(114, 13)
        Me.lblExplorerWindow.TabIndex = 0
        Me.lblExplorerWindow.Text = "In Explorer window"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optExplorerRibbonLast)
        Me.Panel5.Controls.Add(Me.optExplorerRibbonFirst)
        Me.Panel5.Location = New System.Drawing.Point(20, 30)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(532, 24)
        Me.Panel5.TabIndex = 1
        '
        'optExplorerRibbonLast
        '
        Me.optExplorerRibbonLast.AutoSize = True
        Me.optExplorerRibbonLast.Location = New System.Drawing.Point(247, 4)
        Me.optExplorerRibbonLast.Name = "optExplorerRibbonLast"
        Me.optExplorerRibbonLast.Size = New System.Drawing.Size(98, 17)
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
        Me.optExplorerRibbonFirst.Size = New System.Drawing.Size(97, 17)
        Me.optExplorerRibbonFirst.TabIndex = 0
        Me.optExplorerRibbonFirst.TabStop = True
        Me.optExplorerRibbonFirst.Text = "First Placement"
        Me.optExplorerRibbonFirst.UseVisualStyleBackColor = True
        '
        'lblnspectorWindow
        '
        Me.lblnspectorWindow.AutoSize = True
        Me.lblnspectorWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnspectorWindow.Location = New System.Drawing.Point(22, 88)
        Me.lblnspectorWindow.Name = "lblnspectorWindow"
        Me.lblnspectorWindow.Size = New System.Drawing.Size(124, 13)
        Me.lblnspectorWindow.TabIndex = 3
        Me.lblnspectorWindow.Text = "In Inspector Window"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.optInspectorRibbonLast)
        Me.Panel4.Controls.Add(Me.optInspectorRibbonFirst)
        Me.Panel4.Location = New System.Drawing.Point(22, 107)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(530, 25)
        Me.Panel4.TabIndex = 4
        '
        'optInspectorRibbonLast
        '
        Me.optInspectorRibbonLast.AutoSize = True
        Me.optInspectorRibbonLast.Location = New System.Drawing.Point(245, 3)
        Me.optInspectorRibbonLast.Name = "optInspectorRibbonLast"
        Me.optInspectorRibbonLast.Size = New System.Drawing.Size(98, 17)
        Me.optInspectorRibbonLast.TabIndex = 1
        Me.optInspectorRibbonLast.TabStop = True
        Me.optInspectorRibbonLast.Text = "Last Placement"
        Me.optInspectorRibbonLast.UseVisualStyleBackColor = True
        '
        'optInspectorRibbonFirst
        '
        Me.optInspectorRibbonFirst.AutoSize = True
        Me.optInspectorRibbonFirst.Location = New System.Drawing.Point(11, 3)
        Me.optInspectorRibbonFirst.Name = "optInspectorRibbonFirst"
        Me.optInspectorRibbonFirst.Size = New System.Drawing.Size(97, 17)
        Me.optInspectorRibbonFirst.TabIndex = 0
        Me.optInspectorRibbonFirst.TabStop = True
        Me.optInspectorRibbonFirst.Text = "First Placement"
        Me.optInspectorRibbonFirst.UseVisualStyleBackColor = True
        '
        'lblRibbonRestartRequired
        '
        Me.lblRibbonRestartRequired.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRibbonRestartRequired.Location = New System.Drawing.Point(6, 158)
        Me.lblRibbonRestartRequired.Name = "lblRibbonRestartRequired"
        Me.lblRibbonRestartRequired.Size = New System.Drawing.Size(556, 34)
        Me.lblRibbonRestartRequired.TabIndex = 6
        Me.lblRibbonRestartRequired.Text = "Please note that changes in these ribbon settings would be applied only after Out" &
            "look restart"
        Me.lblRibbonRestartRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkDedicatedRibbonTabExplorer
        '
        Me.chkDedicatedRibbonTabExplorer.AutoSize = True
        Me.chkDedicatedRibbonTabExplorer.Location = New System.Drawing.Point(25, 60)
        Me.chkDedicatedRibbonTabExplorer.Name = "chkDedicatedRibbonTabExplorer"
        Me.chkDedicatedRibbonTabExplorer.Size = New System.Drawing.Size(217, 17)
        Me.chkDedicatedRibbonTabExplorer.TabIndex = 2
        Me.chkDedicatedRibbonTabExplorer.Text = "Use a dedicated tab on Explorer window"
        Me.chkDedicatedRibbonTabExplorer.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Image = My.Resources.Resources.Save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.Location = New System.Drawing.Point(344, 395)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(114, 30)
        Me.cmdSave.TabIndex = 10
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Image = My.Resources.Resources.shutdown
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(464, 395)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(115, 30)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'chkReplyAll
        '
        Me.chkReplyAll.Location = New System.Drawing.Point(12, 91)
        Me.chkReplyAll.Name = "chkReplyAll"
        Me.chkReplyAll.Size = New System.Drawing.Size(567, 19)
        Me.chkReplyAll.TabIndex = 12
        Me.chkReplyAll.Text = "When replying a KB to an email, use 'Reply All'"
        Me.chkReplyAll.UseVisualStyleBackColor = True
        '
        'fSettings
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(588, 446)
        Me.Controls.Add(Me.chkReplyAll)
        Me.Controls.Add(Me.gbUIPlacementDesc)
        Me.Controls.Add(Me.chkHidePopupMessage)
        Me.Controls.Add(Me.chkContextMenuOnTop)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.chkUseReplyTemplate)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblDefaultProblemCategory)
        Me.Controls.Add(Me.cboProblemCategoryNewCase)
        Me.Controls.Add(Me.cboProblemTypeNewCase)
        Me.Controls.Add(Me.lblDefaultProblemType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "My Preferences"
        Me.gbUIPlacementDesc.ResumeLayout(False)
        Me.gbUIPlacementDesc.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents chkUseReplyTemplate As CheckBox
    Friend WithEvents lblDefaultProblemCategory As Label
    Friend WithEvents cboProblemCategoryNewCase As ComboBox
    Friend WithEvents cboProblemTypeNewCase As ComboBox
    Friend WithEvents lblDefaultProblemType As Label
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdSave As Button
    Friend WithEvents gbUIPlacementDesc As GroupBox
    Friend WithEvents chkDedicatedRibbonTabInspector As CheckBox
    Friend WithEvents lblExplorerWindow As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents optExplorerRibbonLast As RadioButton
    Friend WithEvents optExplorerRibbonFirst As RadioButton
    Friend WithEvents lblnspectorWindow As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents optInspectorRibbonLast As RadioButton
    Friend WithEvents optInspectorRibbonFirst As RadioButton
    Friend WithEvents lblRibbonRestartRequired As Label
    Friend WithEvents chkDedicatedRibbonTabExplorer As CheckBox
    Friend WithEvents chkContextMenuOnTop As CheckBox
    Friend WithEvents chkHidePopupMessage As CheckBox
    Friend WithEvents chkReplyAll As CheckBox
End Class
