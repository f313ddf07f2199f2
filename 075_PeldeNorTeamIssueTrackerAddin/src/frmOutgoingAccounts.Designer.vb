<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutgoingAccounts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOutgoingAccounts))
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.lblMapToFieldNote = New System.Windows.Forms.Label()
        Me.lblNoneDesc = New System.Windows.Forms.Label()
        Me.lblRecipientDesc = New System.Windows.Forms.Label()
        Me.optRecipient = New System.Windows.Forms.RadioButton()
        Me.lblMailboxCaption = New System.Windows.Forms.Label()
        Me.cmdChooseCommonAccount = New System.Windows.Forms.Button()
        Me.lblUseRecipientAccountForOutgoingEmails = New System.Windows.Forms.Label()
        Me.lblCommonSupportAccount = New System.Windows.Forms.Label()
        Me.lblCommonSupportAccountDescription = New System.Windows.Forms.Label()
        Me.txtCommonAccount = New System.Windows.Forms.TextBox()
        Me.optCommon = New System.Windows.Forms.RadioButton()
        Me.cmdClearCommonMailbox = New System.Windows.Forms.Button()
        Me.optPersonalAccount = New System.Windows.Forms.RadioButton()
        Me.lblOutgoingAccounts = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel10.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.lblMapToFieldNote)
        Me.Panel10.Controls.Add(Me.lblNoneDesc)
        Me.Panel10.Controls.Add(Me.lblRecipientDesc)
        Me.Panel10.Controls.Add(Me.optRecipient)
        Me.Panel10.Controls.Add(Me.lblMailboxCaption)
        Me.Panel10.Controls.Add(Me.cmdChooseCommonAccount)
        Me.Panel10.Controls.Add(Me.lblUseRecipientAccountForOutgoingEmails)
        Me.Panel10.Controls.Add(Me.lblCommonSupportAccount)
        Me.Panel10.Controls.Add(Me.lblCommonSupportAccountDescription)
        Me.Panel10.Controls.Add(Me.txtCommonAccount)
        Me.Panel10.Controls.Add(Me.optCommon)
        Me.Panel10.Controls.Add(Me.cmdClearCommonMailbox)
        Me.Panel10.Controls.Add(Me.optPersonalAccount)
        Me.Panel10.Location = New System.Drawing.Point(12, 27)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(748, 344)
        Me.Panel10.TabIndex = 3
        '
        'lblMapToFieldNote
        '
        Me.lblMapToFieldNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapToFieldNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblMapToFieldNote.Location = New System.Drawing.Point(21, 272)
        Me.lblMapToFieldNote.Name = "lblMapToFieldNote"
        Me.lblMapToFieldNote.Size = New System.Drawing.Size(720, 18)
        Me.lblMapToFieldNote.TabIndex = 12
        Me.lblMapToFieldNote.Text = "For this option to work, you need to map the 'To' Outlook field to a SharePoint f" & _
    "ield."
        '
        'lblNoneDesc
        '
        Me.lblNoneDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoneDesc.Location = New System.Drawing.Point(23, 22)
        Me.lblNoneDesc.Name = "lblNoneDesc"
        Me.lblNoneDesc.Size = New System.Drawing.Size(718, 38)
        Me.lblNoneDesc.TabIndex = 1
        Me.lblNoneDesc.Text = "NOTE: outgoing emails will be sent out from the default account as configured in " & _
    "the technician's Outlook"
        '
        'lblRecipientDesc
        '
        Me.lblRecipientDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecipientDesc.Location = New System.Drawing.Point(18, 210)
        Me.lblRecipientDesc.Name = "lblRecipientDesc"
        Me.lblRecipientDesc.Size = New System.Drawing.Size(723, 29)
        Me.lblRecipientDesc.TabIndex = 10
        Me.lblRecipientDesc.Text = "Use the recipient account for sending out automated notification emails"
        '
        'optRecipient
        '
        Me.optRecipient.Location = New System.Drawing.Point(0, 189)
        Me.optRecipient.Name = "optRecipient"
        Me.optRecipient.Size = New System.Drawing.Size(741, 18)
        Me.optRecipient.TabIndex = 5
        Me.optRecipient.TabStop = True
        Me.optRecipient.Text = "Original Email Recipient Account"
        Me.optRecipient.UseVisualStyleBackColor = True
        '
        'lblMailboxCaption
        '
        Me.lblMailboxCaption.Location = New System.Drawing.Point(23, 159)
        Me.lblMailboxCaption.Name = "lblMailboxCaption"
        Me.lblMailboxCaption.Size = New System.Drawing.Size(426, 18)
        Me.lblMailboxCaption.TabIndex = 8
        '
        'cmdChooseCommonAccount
        '
        Me.cmdChooseCommonAccount.Image = My.Resources.Resources.ChooseExchangeUserBook
        Me.cmdChooseCommonAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseCommonAccount.Location = New System.Drawing.Point(485, 135)
        Me.cmdChooseCommonAccount.Name = "cmdChooseCommonAccount"
        Me.cmdChooseCommonAccount.Size = New System.Drawing.Size(124, 25)
        Me.cmdChooseCommonAccount.TabIndex = 4
        Me.cmdChooseCommonAccount.Text = "Choose..."
        Me.cmdChooseCommonAccount.UseVisualStyleBackColor = True
        '
        'lblUseRecipientAccountForOutgoingEmails
        '
        Me.lblUseRecipientAccountForOutgoingEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUseRecipientAccountForOutgoingEmails.Location = New System.Drawing.Point(18, 239)
        Me.lblUseRecipientAccountForOutgoingEmails.Name = "lblUseRecipientAccountForOutgoingEmails"
        Me.lblUseRecipientAccountForOutgoingEmails.Size = New System.Drawing.Size(723, 30)
        Me.lblUseRecipientAccountForOutgoingEmails.TabIndex = 11
        Me.lblUseRecipientAccountForOutgoingEmails.Text = "(Note: You and others still need ""Send on behalf"" permission on each recipient acco" & _
    "unt)"
        Me.lblUseRecipientAccountForOutgoingEmails.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblCommonSupportAccount
        '
        Me.lblCommonSupportAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommonSupportAccount.Location = New System.Drawing.Point(14, 84)
        Me.lblCommonSupportAccount.Name = "lblCommonSupportAccount"
        Me.lblCommonSupportAccount.Size = New System.Drawing.Size(727, 18)
        Me.lblCommonSupportAccount.TabIndex = 3
        Me.lblCommonSupportAccount.Text = "Specify an exchange account to be used for all outgoing emails"
        '
        'lblCommonSupportAccountDescription
        '
        Me.lblCommonSupportAccountDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommonSupportAccountDescription.Location = New System.Drawing.Point(17, 102)
        Me.lblCommonSupportAccountDescription.Name = "lblCommonSupportAccountDescription"
        Me.lblCommonSupportAccountDescription.Size = New System.Drawing.Size(724, 27)
        Me.lblCommonSupportAccountDescription.TabIndex = 4
        Me.lblCommonSupportAccountDescription.Text = "To use this feature, all support technicians should have ""Send on behalf"" permissi" & _
    "on granted over this account"
        Me.lblCommonSupportAccountDescription.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtCommonAccount
        '
        Me.txtCommonAccount.BackColor = System.Drawing.Color.AliceBlue
        Me.txtCommonAccount.Location = New System.Drawing.Point(22, 136)
        Me.txtCommonAccount.Name = "txtCommonAccount"
        Me.txtCommonAccount.ReadOnly = True
        Me.txtCommonAccount.Size = New System.Drawing.Size(427, 20)
        Me.txtCommonAccount.TabIndex = 2
        '
        'optCommon
        '
        Me.optCommon.Location = New System.Drawing.Point(0, 63)
        Me.optCommon.Name = "optCommon"
        Me.optCommon.Size = New System.Drawing.Size(741, 18)
        Me.optCommon.TabIndex = 1
        Me.optCommon.TabStop = True
        Me.optCommon.Text = "Use this Particular Account (Common Account)"
        Me.optCommon.UseVisualStyleBackColor = True
        '
        'cmdClearCommonMailbox
        '
        Me.cmdClearCommonMailbox.Image = CType(resources.GetObject("cmdClearCommonMailbox.Image"), System.Drawing.Image)
        Me.cmdClearCommonMailbox.Location = New System.Drawing.Point(455, 136)
        Me.cmdClearCommonMailbox.Name = "cmdClearCommonMailbox"
        Me.cmdClearCommonMailbox.Size = New System.Drawing.Size(24, 24)
        Me.cmdClearCommonMailbox.TabIndex = 3
        Me.cmdClearCommonMailbox.UseVisualStyleBackColor = True
        '
        'optPersonalAccount
        '
        Me.optPersonalAccount.Location = New System.Drawing.Point(3, 3)
        Me.optPersonalAccount.Name = "optPersonalAccount"
        Me.optPersonalAccount.Size = New System.Drawing.Size(609, 18)
        Me.optPersonalAccount.TabIndex = 0
        Me.optPersonalAccount.TabStop = True
        Me.optPersonalAccount.Text = "None"
        Me.optPersonalAccount.UseVisualStyleBackColor = True
        '
        'lblOutgoingAccounts
        '
        Me.lblOutgoingAccounts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutgoingAccounts.Location = New System.Drawing.Point(9, 6)
        Me.lblOutgoingAccounts.Name = "lblOutgoingAccounts"
        Me.lblOutgoingAccounts.Size = New System.Drawing.Size(787, 18)
        Me.lblOutgoingAccounts.TabIndex = 2
        Me.lblOutgoingAccounts.Text = "Specify the type of account to be used for all outgoing emails"
        '
        'cmdOK
        '
        Me.cmdOK.Image = My.Resources.Resources.Save
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOK.Location = New System.Drawing.Point(504, 387)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(125, 29)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "Save"
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(635, 387)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(125, 29)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(-17, 378)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(801, 2)
        Me.Label1.TabIndex = 6
        '
        'frmOutgoingAccounts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(768, 431)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.lblOutgoingAccounts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOutgoingAccounts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Outgoing Accounts"
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents lblMapToFieldNote As System.Windows.Forms.Label
    Friend WithEvents lblNoneDesc As System.Windows.Forms.Label
    Friend WithEvents lblRecipientDesc As System.Windows.Forms.Label
    Friend WithEvents optRecipient As System.Windows.Forms.RadioButton
    Friend WithEvents lblMailboxCaption As System.Windows.Forms.Label
    Friend WithEvents cmdChooseCommonAccount As System.Windows.Forms.Button
    Friend WithEvents lblUseRecipientAccountForOutgoingEmails As System.Windows.Forms.Label
    Friend WithEvents lblCommonSupportAccount As System.Windows.Forms.Label
    Friend WithEvents lblCommonSupportAccountDescription As System.Windows.Forms.Label
    Friend WithEvents txtCommonAccount As System.Windows.Forms.TextBox
    Friend WithEvents optCommon As System.Windows.Forms.RadioButton
    Friend WithEvents cmdClearCommonMailbox As System.Windows.Forms.Button
    Friend WithEvents optPersonalAccount As System.Windows.Forms.RadioButton
    Friend WithEvents lblOutgoingAccounts As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
