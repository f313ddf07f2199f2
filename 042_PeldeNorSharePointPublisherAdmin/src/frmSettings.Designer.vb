<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.lblAttachments = New System.Windows.Forms.Label()
        Me.chkUploadAttachments = New System.Windows.Forms.CheckBox()
        Me.chkRemoveAttachmentsFromOutlookItem = New System.Windows.Forms.CheckBox()
        Me.ckhUploadEmails = New System.Windows.Forms.CheckBox()
        Me.chkRetainEmbeddedImages = New System.Windows.Forms.CheckBox()
        Me.lblAutomations = New System.Windows.Forms.Label()
        Me.chkUpdateExistingSharePointItem = New System.Windows.Forms.CheckBox()
        Me.chkDeleteSharePointCase = New System.Windows.Forms.CheckBox()
        Me.chkDeleteOutlookItem = New System.Windows.Forms.CheckBox()
        Me.chkEmbedCaseURL = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.FpSpread1 = New FarPoint.Win.Spread.FpSpread()
        Me.FpSpread1_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tabSettings = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.chkEmbedPublishedIDToOutlookItemSubject = New System.Windows.Forms.CheckBox()
        Me.chkNotAllowRePublish = New System.Windows.Forms.CheckBox()
        Me.chkMarkCompleteToPublishedOutlookItem = New System.Windows.Forms.CheckBox()
        Me.tpUpgrade = New System.Windows.Forms.TabPage()
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability = New System.Windows.Forms.CheckBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.optNone = New System.Windows.Forms.RadioButton()
        Me.optNetworkShare = New System.Windows.Forms.RadioButton()
        Me.optAMTSite = New System.Windows.Forms.RadioButton()
        Me.lblUpgradeOption = New System.Windows.Forms.Label()
        Me.lblUNCPAthInfo = New System.Windows.Forms.Label()
        Me.cmdBrowseUNCPath = New System.Windows.Forms.Button()
        Me.txtUNCPath = New System.Windows.Forms.TextBox()
        Me.lblUNCPath = New System.Windows.Forms.Label()
        Me.BrowseFolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.FpSpread1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FpSpread1_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSettings.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.tpUpgrade.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAttachments
        '
        Me.lblAttachments.AutoSize = True
        Me.lblAttachments.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAttachments.Location = New System.Drawing.Point(11, 223)
        Me.lblAttachments.Name = "lblAttachments"
        Me.lblAttachments.Size = New System.Drawing.Size(66, 13)
        Me.lblAttachments.TabIndex = 0
        Me.lblAttachments.Text = "Attachments"
        '
        'chkUploadAttachments
        '
        Me.chkUploadAttachments.AutoSize = True
        Me.chkUploadAttachments.Location = New System.Drawing.Point(16, 250)
        Me.chkUploadAttachments.Name = "chkUploadAttachments"
        Me.chkUploadAttachments.Size = New System.Drawing.Size(207, 17)
        Me.chkUploadAttachments.TabIndex = 1
        Me.chkUploadAttachments.Text = "Retain attachments in SharePoint Item"
        Me.chkUploadAttachments.UseVisualStyleBackColor = True
        '
        'chkRemoveAttachmentsFromOutlookItem
        '
        Me.chkRemoveAttachmentsFromOutlookItem.AutoSize = True
        Me.chkRemoveAttachmentsFromOutlookItem.Location = New System.Drawing.Point(39, 273)
        Me.chkRemoveAttachmentsFromOutlookItem.Name = "chkRemoveAttachmentsFromOutlookItem"
        Me.chkRemoveAttachmentsFromOutlookItem.Size = New System.Drawing.Size(264, 17)
        Me.chkRemoveAttachmentsFromOutlookItem.TabIndex = 2
        Me.chkRemoveAttachmentsFromOutlookItem.Text = "Remove attachments from processed Outlook item"
        Me.chkRemoveAttachmentsFromOutlookItem.UseVisualStyleBackColor = True
        '
        'ckhUploadEmails
        '
        Me.ckhUploadEmails.AutoSize = True
        Me.ckhUploadEmails.Location = New System.Drawing.Point(15, 296)
        Me.ckhUploadEmails.Name = "ckhUploadEmails"
        Me.ckhUploadEmails.Size = New System.Drawing.Size(235, 17)
        Me.ckhUploadEmails.TabIndex = 3
        Me.ckhUploadEmails.Text = "Upload Outlook item as MSG file attachment"
        Me.ckhUploadEmails.UseVisualStyleBackColor = True
        '
        'chkRetainEmbeddedImages
        '
        Me.chkRetainEmbeddedImages.AutoSize = True
        Me.chkRetainEmbeddedImages.Location = New System.Drawing.Point(15, 319)
        Me.chkRetainEmbeddedImages.Name = "chkRetainEmbeddedImages"
        Me.chkRetainEmbeddedImages.Size = New System.Drawing.Size(234, 17)
        Me.chkRetainEmbeddedImages.TabIndex = 4
        Me.chkRetainEmbeddedImages.Text = "Retain embedded images in SharePoint item"
        Me.chkRetainEmbeddedImages.UseVisualStyleBackColor = True
        '
        'lblAutomations
        '
        Me.lblAutomations.AutoSize = True
        Me.lblAutomations.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutomations.Location = New System.Drawing.Point(12, 12)
        Me.lblAutomations.Name = "lblAutomations"
        Me.lblAutomations.Size = New System.Drawing.Size(65, 13)
        Me.lblAutomations.TabIndex = 5
        Me.lblAutomations.Text = "Automations"
        '
        'chkUpdateExistingSharePointItem
        '
        Me.chkUpdateExistingSharePointItem.AutoSize = True
        Me.chkUpdateExistingSharePointItem.Location = New System.Drawing.Point(14, 39)
        Me.chkUpdateExistingSharePointItem.Name = "chkUpdateExistingSharePointItem"
        Me.chkUpdateExistingSharePointItem.Size = New System.Drawing.Size(264, 17)
        Me.chkUpdateExistingSharePointItem.TabIndex = 6
        Me.chkUpdateExistingSharePointItem.Text = "Allow update to existing/published SharePoint item"
        Me.chkUpdateExistingSharePointItem.UseVisualStyleBackColor = True
        '
        'chkDeleteSharePointCase
        '
        Me.chkDeleteSharePointCase.AutoSize = True
        Me.chkDeleteSharePointCase.Location = New System.Drawing.Point(14, 156)
        Me.chkDeleteSharePointCase.Name = "chkDeleteSharePointCase"
        Me.chkDeleteSharePointCase.Size = New System.Drawing.Size(300, 17)
        Me.chkDeleteSharePointCase.TabIndex = 8
        Me.chkDeleteSharePointCase.Text = "Allow removal of published SharePoint list item via Outlook"
        Me.chkDeleteSharePointCase.UseVisualStyleBackColor = True
        '
        'chkDeleteOutlookItem
        '
        Me.chkDeleteOutlookItem.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkDeleteOutlookItem.Location = New System.Drawing.Point(37, 179)
        Me.chkDeleteOutlookItem.Name = "chkDeleteOutlookItem"
        Me.chkDeleteOutlookItem.Size = New System.Drawing.Size(612, 41)
        Me.chkDeleteOutlookItem.TabIndex = 9
        Me.chkDeleteOutlookItem.Text = "Delete the Outlook item after successful removal of the published SharePoint item" & _
    ""
        Me.chkDeleteOutlookItem.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkDeleteOutlookItem.UseVisualStyleBackColor = True
        '
        'chkEmbedCaseURL
        '
        Me.chkEmbedCaseURL.AutoSize = True
        Me.chkEmbedCaseURL.Location = New System.Drawing.Point(14, 62)
        Me.chkEmbedCaseURL.Name = "chkEmbedCaseURL"
        Me.chkEmbedCaseURL.Size = New System.Drawing.Size(384, 17)
        Me.chkEmbedCaseURL.TabIndex = 7
        Me.chkEmbedCaseURL.Text = "Embed shortcut to the SharePoint item URL into the processed Outlook item"
        Me.chkEmbedCaseURL.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(570, 415)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(111, 29)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Image = CType(resources.GetObject("cmdOK.Image"), System.Drawing.Image)
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOK.Location = New System.Drawing.Point(453, 415)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(111, 29)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "OK"
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'FpSpread1
        '
        Me.FpSpread1.AccessibleDescription = ""
        Me.FpSpread1.Location = New System.Drawing.Point(22, 534)
        Me.FpSpread1.Name = "FpSpread1"
        Me.FpSpread1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FpSpread1_Sheet1})
        Me.FpSpread1.Size = New System.Drawing.Size(123, 56)
        Me.FpSpread1.TabIndex = 12
        Me.FpSpread1.Visible = False
        '
        'FpSpread1_Sheet1
        '
        Me.FpSpread1_Sheet1.Reset()
        Me.FpSpread1_Sheet1.SheetName = "Sheet1"
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.tpGeneral)
        Me.tabSettings.Controls.Add(Me.tpUpgrade)
        Me.tabSettings.Location = New System.Drawing.Point(12, 12)
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedIndex = 0
        Me.tabSettings.Size = New System.Drawing.Size(673, 389)
        Me.tabSettings.TabIndex = 13
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.chkEmbedPublishedIDToOutlookItemSubject)
        Me.tpGeneral.Controls.Add(Me.chkNotAllowRePublish)
        Me.tpGeneral.Controls.Add(Me.chkMarkCompleteToPublishedOutlookItem)
        Me.tpGeneral.Controls.Add(Me.chkUpdateExistingSharePointItem)
        Me.tpGeneral.Controls.Add(Me.chkDeleteSharePointCase)
        Me.tpGeneral.Controls.Add(Me.chkDeleteOutlookItem)
        Me.tpGeneral.Controls.Add(Me.lblAutomations)
        Me.tpGeneral.Controls.Add(Me.chkEmbedCaseURL)
        Me.tpGeneral.Controls.Add(Me.chkRetainEmbeddedImages)
        Me.tpGeneral.Controls.Add(Me.chkUploadAttachments)
        Me.tpGeneral.Controls.Add(Me.ckhUploadEmails)
        Me.tpGeneral.Controls.Add(Me.lblAttachments)
        Me.tpGeneral.Controls.Add(Me.chkRemoveAttachmentsFromOutlookItem)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(665, 363)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'chkEmbedPublishedIDToOutlookItemSubject
        '
        Me.chkEmbedPublishedIDToOutlookItemSubject.AutoSize = True
        Me.chkEmbedPublishedIDToOutlookItemSubject.Location = New System.Drawing.Point(14, 85)
        Me.chkEmbedPublishedIDToOutlookItemSubject.Name = "chkEmbedPublishedIDToOutlookItemSubject"
        Me.chkEmbedPublishedIDToOutlookItemSubject.Size = New System.Drawing.Size(444, 17)
        Me.chkEmbedPublishedIDToOutlookItemSubject.TabIndex = 12
        Me.chkEmbedPublishedIDToOutlookItemSubject.Text = "Embed the published SharePoint item ID in the corresponding subject of the Outlook" & _
    " item"
        Me.chkEmbedPublishedIDToOutlookItemSubject.UseVisualStyleBackColor = True
        '
        'chkNotAllowRePublish
        '
        Me.chkNotAllowRePublish.AutoSize = True
        Me.chkNotAllowRePublish.Location = New System.Drawing.Point(14, 131)
        Me.chkNotAllowRePublish.Name = "chkNotAllowRePublish"
        Me.chkNotAllowRePublish.Size = New System.Drawing.Size(312, 17)
        Me.chkNotAllowRePublish.TabIndex = 11
        Me.chkNotAllowRePublish.Text = "Do not allow re-publishing of already published Outlook Items"
        Me.chkNotAllowRePublish.UseVisualStyleBackColor = True
        '
        'chkMarkCompleteToPublishedOutlookItem
        '
        Me.chkMarkCompleteToPublishedOutlookItem.AutoSize = True
        Me.chkMarkCompleteToPublishedOutlookItem.Location = New System.Drawing.Point(14, 108)
        Me.chkMarkCompleteToPublishedOutlookItem.Name = "chkMarkCompleteToPublishedOutlookItem"
        Me.chkMarkCompleteToPublishedOutlookItem.Size = New System.Drawing.Size(241, 17)
        Me.chkMarkCompleteToPublishedOutlookItem.TabIndex = 10
        Me.chkMarkCompleteToPublishedOutlookItem.Text = "Mark Complete to published Outlook mail Item"
        Me.chkMarkCompleteToPublishedOutlookItem.UseVisualStyleBackColor = True
        '
        'tpUpgrade
        '
        Me.tpUpgrade.Controls.Add(Me.chkDisplayMessageToMemberOnNewVersionAvailiability)
        Me.tpUpgrade.Controls.Add(Me.Panel9)
        Me.tpUpgrade.Controls.Add(Me.lblUpgradeOption)
        Me.tpUpgrade.Controls.Add(Me.lblUNCPAthInfo)
        Me.tpUpgrade.Controls.Add(Me.cmdBrowseUNCPath)
        Me.tpUpgrade.Controls.Add(Me.txtUNCPath)
        Me.tpUpgrade.Controls.Add(Me.lblUNCPath)
        Me.tpUpgrade.Location = New System.Drawing.Point(4, 22)
        Me.tpUpgrade.Name = "tpUpgrade"
        Me.tpUpgrade.Size = New System.Drawing.Size(665, 363)
        Me.tpUpgrade.TabIndex = 2
        Me.tpUpgrade.Text = "Automatic Upgrade"
        Me.tpUpgrade.UseVisualStyleBackColor = True
        '
        'chkDisplayMessageToMemberOnNewVersionAvailiability
        '
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.AutoSize = True
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Location = New System.Drawing.Point(34, 232)
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Name = "chkDisplayMessageToMemberOnNewVersionAvailiability"
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Size = New System.Drawing.Size(312, 17)
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.TabIndex = 39
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Text = "Display a message to the member on new version availiability"
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.optNone)
        Me.Panel9.Controls.Add(Me.optNetworkShare)
        Me.Panel9.Controls.Add(Me.optAMTSite)
        Me.Panel9.Location = New System.Drawing.Point(8, 35)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(640, 89)
        Me.Panel9.TabIndex = 45
        '
        'optNone
        '
        Me.optNone.AutoSize = True
        Me.optNone.Location = New System.Drawing.Point(3, 3)
        Me.optNone.Name = "optNone"
        Me.optNone.Size = New System.Drawing.Size(51, 17)
        Me.optNone.TabIndex = 3
        Me.optNone.TabStop = True
        Me.optNone.Text = "None"
        Me.optNone.UseVisualStyleBackColor = True
        '
        'optNetworkShare
        '
        Me.optNetworkShare.Location = New System.Drawing.Point(3, 60)
        Me.optNetworkShare.Name = "optNetworkShare"
        Me.optNetworkShare.Size = New System.Drawing.Size(634, 17)
        Me.optNetworkShare.TabIndex = 2
        Me.optNetworkShare.TabStop = True
        Me.optNetworkShare.Text = "Controlled Upgrade - from an admin specified network folder share"
        Me.optNetworkShare.UseVisualStyleBackColor = True
        '
        'optAMTSite
        '
        Me.optAMTSite.Location = New System.Drawing.Point(3, 26)
        Me.optAMTSite.Name = "optAMTSite"
        Me.optAMTSite.Size = New System.Drawing.Size(634, 28)
        Me.optAMTSite.TabIndex = 1
        Me.optAMTSite.TabStop = True
        Me.optAMTSite.Text = "Auto-check of new version from www.peldenor.com and offer to install if a new " & _
    "version is available"
        Me.optAMTSite.UseVisualStyleBackColor = True
        '
        'lblUpgradeOption
        '
        Me.lblUpgradeOption.AutoSize = True
        Me.lblUpgradeOption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpgradeOption.Location = New System.Drawing.Point(3, 11)
        Me.lblUpgradeOption.Name = "lblUpgradeOption"
        Me.lblUpgradeOption.Size = New System.Drawing.Size(393, 13)
        Me.lblUpgradeOption.TabIndex = 44
        Me.lblUpgradeOption.Text = "Choose a upgrade option for SharePoint Publisher Addin on all workstations"
        '
        'lblUNCPAthInfo
        '
        Me.lblUNCPAthInfo.Location = New System.Drawing.Point(31, 185)
        Me.lblUNCPAthInfo.Name = "lblUNCPAthInfo"
        Me.lblUNCPAthInfo.Size = New System.Drawing.Size(614, 44)
        Me.lblUNCPAthInfo.TabIndex = 43
        Me.lblUNCPAthInfo.Text = "NOTE: This network path should be accessible by all members, otherwise, automatic" & _
    " upgrade won't work."
        '
        'cmdBrowseUNCPath
        '
        Me.cmdBrowseUNCPath.Location = New System.Drawing.Point(516, 160)
        Me.cmdBrowseUNCPath.Name = "cmdBrowseUNCPath"
        Me.cmdBrowseUNCPath.Size = New System.Drawing.Size(38, 21)
        Me.cmdBrowseUNCPath.TabIndex = 42
        Me.cmdBrowseUNCPath.Text = "..."
        Me.cmdBrowseUNCPath.UseVisualStyleBackColor = True
        '
        'txtUNCPath
        '
        Me.txtUNCPath.Location = New System.Drawing.Point(32, 161)
        Me.txtUNCPath.Name = "txtUNCPath"
        Me.txtUNCPath.Size = New System.Drawing.Size(479, 20)
        Me.txtUNCPath.TabIndex = 41
        '
        'lblUNCPath
        '
        Me.lblUNCPath.Location = New System.Drawing.Point(29, 127)
        Me.lblUNCPath.Name = "lblUNCPath"
        Me.lblUNCPath.Size = New System.Drawing.Size(616, 31)
        Me.lblUNCPath.TabIndex = 40
        Me.lblUNCPath.Text = "Specify the UNC network path where the VersionInfo.txt file is located"
        Me.lblUNCPath.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(693, 456)
        Me.Controls.Add(Me.tabSettings)
        Me.Controls.Add(Me.FpSpread1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Team Settings"
        Me.TopMost = True
        CType(Me.FpSpread1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FpSpread1_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSettings.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.tpUpgrade.ResumeLayout(False)
        Me.tpUpgrade.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAttachments As System.Windows.Forms.Label
    Friend WithEvents chkUploadAttachments As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemoveAttachmentsFromOutlookItem As System.Windows.Forms.CheckBox
    Friend WithEvents ckhUploadEmails As System.Windows.Forms.CheckBox
    Friend WithEvents chkRetainEmbeddedImages As System.Windows.Forms.CheckBox
    Friend WithEvents lblAutomations As System.Windows.Forms.Label
    Friend WithEvents chkUpdateExistingSharePointItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteSharePointCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteOutlookItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmbedCaseURL As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents FpSpread1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FpSpread1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tabSettings As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tpUpgrade As System.Windows.Forms.TabPage
    Friend WithEvents chkDisplayMessageToMemberOnNewVersionAvailiability As System.Windows.Forms.CheckBox
    Private WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents optNone As System.Windows.Forms.RadioButton
    Friend WithEvents optNetworkShare As System.Windows.Forms.RadioButton
    Friend WithEvents optAMTSite As System.Windows.Forms.RadioButton
    Friend WithEvents lblUpgradeOption As System.Windows.Forms.Label
    Friend WithEvents lblUNCPAthInfo As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseUNCPath As System.Windows.Forms.Button
    Friend WithEvents txtUNCPath As System.Windows.Forms.TextBox
    Friend WithEvents lblUNCPath As System.Windows.Forms.Label
    Friend WithEvents BrowseFolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkNotAllowRePublish As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarkCompleteToPublishedOutlookItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmbedPublishedIDToOutlookItemSubject As System.Windows.Forms.CheckBox
End Class
