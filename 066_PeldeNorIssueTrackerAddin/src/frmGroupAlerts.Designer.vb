<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroupAlerts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGroupAlerts))
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse = New System.Windows.Forms.TextBox()
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse = New System.Windows.Forms.TextBox()
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion = New System.Windows.Forms.TextBox()
        Me.chkNotifyStakeHoldersOnTicketCompletion = New System.Windows.Forms.CheckBox()
        Me.chkNotifyStakeHoldersOnRespondDateLapse = New System.Windows.Forms.CheckBox()
        Me.chkNotifyStakeHoldersOnDueDateLapse = New System.Windows.Forms.CheckBox()
        Me.txtNotifyTheseStakeHoldersOnNewTicket = New System.Windows.Forms.TextBox()
        Me.chkNotifyStakeHoldersOnNewTicket = New System.Windows.Forms.CheckBox()
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion = New System.Windows.Forms.Button()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse = New System.Windows.Forms.Button()
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket = New System.Windows.Forms.Button()
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtNotifyTheseStakeHoldersOnDueDateLapse
        '
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.Location = New System.Drawing.Point(34, 256)
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.Multiline = True
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.Name = "txtNotifyTheseStakeHoldersOnDueDateLapse"
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.Size = New System.Drawing.Size(660, 72)
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.TabIndex = 7
        '
        'txtNotifyTheseStakeHoldersOnRespondDateLapse
        '
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.Location = New System.Drawing.Point(34, 146)
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.Multiline = True
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.Name = "txtNotifyTheseStakeHoldersOnRespondDateLapse"
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.Size = New System.Drawing.Size(660, 70)
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.TabIndex = 4
        '
        'txtNotifyTheseStakeHoldersOnTicketCompletion
        '
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.Location = New System.Drawing.Point(34, 374)
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.Multiline = True
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.Name = "txtNotifyTheseStakeHoldersOnTicketCompletion"
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.Size = New System.Drawing.Size(660, 73)
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.TabIndex = 10
        '
        'chkNotifyStakeHoldersOnTicketCompletion
        '
        Me.chkNotifyStakeHoldersOnTicketCompletion.AutoSize = True
        Me.chkNotifyStakeHoldersOnTicketCompletion.Location = New System.Drawing.Point(12, 351)
        Me.chkNotifyStakeHoldersOnTicketCompletion.Name = "chkNotifyStakeHoldersOnTicketCompletion"
        Me.chkNotifyStakeHoldersOnTicketCompletion.Size = New System.Drawing.Size(307, 17)
        Me.chkNotifyStakeHoldersOnTicketCompletion.TabIndex = 9
        Me.chkNotifyStakeHoldersOnTicketCompletion.Text = "Notify the following stakeholders when a ticket is completed"
        Me.chkNotifyStakeHoldersOnTicketCompletion.UseVisualStyleBackColor = True
        '
        'chkNotifyStakeHoldersOnRespondDateLapse
        '
        Me.chkNotifyStakeHoldersOnRespondDateLapse.AutoSize = True
        Me.chkNotifyStakeHoldersOnRespondDateLapse.Location = New System.Drawing.Point(12, 123)
        Me.chkNotifyStakeHoldersOnRespondDateLapse.Name = "chkNotifyStakeHoldersOnRespondDateLapse"
        Me.chkNotifyStakeHoldersOnRespondDateLapse.Size = New System.Drawing.Size(286, 17)
        Me.chkNotifyStakeHoldersOnRespondDateLapse.TabIndex = 3
        Me.chkNotifyStakeHoldersOnRespondDateLapse.Text = "Notify the following stakeholders on respond date lapse"
        Me.chkNotifyStakeHoldersOnRespondDateLapse.UseVisualStyleBackColor = True
        '
        'chkNotifyStakeHoldersOnDueDateLapse
        '
        Me.chkNotifyStakeHoldersOnDueDateLapse.AutoSize = True
        Me.chkNotifyStakeHoldersOnDueDateLapse.Location = New System.Drawing.Point(12, 233)
        Me.chkNotifyStakeHoldersOnDueDateLapse.Name = "chkNotifyStakeHoldersOnDueDateLapse"
        Me.chkNotifyStakeHoldersOnDueDateLapse.Size = New System.Drawing.Size(266, 17)
        Me.chkNotifyStakeHoldersOnDueDateLapse.TabIndex = 6
        Me.chkNotifyStakeHoldersOnDueDateLapse.Text = "Notify the following stakeholders on due date lapse"
        Me.chkNotifyStakeHoldersOnDueDateLapse.UseVisualStyleBackColor = True
        '
        'txtNotifyTheseStakeHoldersOnNewTicket
        '
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Location = New System.Drawing.Point(34, 35)
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Multiline = True
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Name = "txtNotifyTheseStakeHoldersOnNewTicket"
        Me.txtNotifyTheseStakeHoldersOnNewTicket.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Size = New System.Drawing.Size(660, 70)
        Me.txtNotifyTheseStakeHoldersOnNewTicket.TabIndex = 1
        '
        'chkNotifyStakeHoldersOnNewTicket
        '
        Me.chkNotifyStakeHoldersOnNewTicket.AutoSize = True
        Me.chkNotifyStakeHoldersOnNewTicket.Location = New System.Drawing.Point(12, 12)
        Me.chkNotifyStakeHoldersOnNewTicket.Name = "chkNotifyStakeHoldersOnNewTicket"
        Me.chkNotifyStakeHoldersOnNewTicket.Size = New System.Drawing.Size(283, 17)
        Me.chkNotifyStakeHoldersOnNewTicket.TabIndex = 0
        Me.chkNotifyStakeHoldersOnNewTicket.Text = "Notify the following stakeholders when on a new ticket"
        Me.chkNotifyStakeHoldersOnNewTicket.UseVisualStyleBackColor = True
        '
        'cmdChooseStakeHoldersToNotifyOnTicketCompletion
        '
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.ImageKey = "addressBook"
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.ImageList = Me.il
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Location = New System.Drawing.Point(700, 374)
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Name = "cmdChooseStakeHoldersToNotifyOnTicketCompletion"
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Size = New System.Drawing.Size(133, 25)
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.TabIndex = 11
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Text = "Choose..."
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.UseVisualStyleBackColor = True
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "addressBook")
        Me.il.Images.SetKeyName(1, "save")
        '
        'cmdChooseStakeHoldersToNotifyOnRespondDateLapse
        '
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.ImageKey = "addressBook"
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.ImageList = Me.il
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Location = New System.Drawing.Point(700, 146)
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Name = "cmdChooseStakeHoldersToNotifyOnRespondDateLapse"
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Size = New System.Drawing.Size(133, 25)
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.TabIndex = 5
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Text = "Choose..."
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.UseVisualStyleBackColor = True
        '
        'cmdChooseStakeHoldersToNotifyOnNewTicket
        '
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.ImageKey = "addressBook"
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.ImageList = Me.il
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.Location = New System.Drawing.Point(700, 35)
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.Name = "cmdChooseStakeHoldersToNotifyOnNewTicket"
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.Size = New System.Drawing.Size(133, 25)
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.TabIndex = 2
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.Text = "Choose..."
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.UseVisualStyleBackColor = True
        '
        'cmdChooseStakeHoldersToNotifyOnDueDateLapse
        '
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.ImageKey = "addressBook"
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.ImageList = Me.il
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.Location = New System.Drawing.Point(700, 256)
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.Name = "cmdChooseStakeHoldersToNotifyOnDueDateLapse"
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.Size = New System.Drawing.Size(133, 25)
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.TabIndex = 8
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.Text = "Choose..."
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(-4, 460)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(850, 2)
        Me.Label1.TabIndex = 12
        '
        'cmdOK
        '
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOK.ImageKey = "save"
        Me.cmdOK.ImageList = Me.il
        Me.cmdOK.Location = New System.Drawing.Point(556, 469)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(138, 29)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "Save"
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(700, 469)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(133, 29)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmGroupAlerts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(843, 518)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtNotifyTheseStakeHoldersOnDueDateLapse)
        Me.Controls.Add(Me.txtNotifyTheseStakeHoldersOnRespondDateLapse)
        Me.Controls.Add(Me.txtNotifyTheseStakeHoldersOnTicketCompletion)
        Me.Controls.Add(Me.chkNotifyStakeHoldersOnTicketCompletion)
        Me.Controls.Add(Me.chkNotifyStakeHoldersOnRespondDateLapse)
        Me.Controls.Add(Me.chkNotifyStakeHoldersOnDueDateLapse)
        Me.Controls.Add(Me.txtNotifyTheseStakeHoldersOnNewTicket)
        Me.Controls.Add(Me.chkNotifyStakeHoldersOnNewTicket)
        Me.Controls.Add(Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion)
        Me.Controls.Add(Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse)
        Me.Controls.Add(Me.cmdChooseStakeHoldersToNotifyOnNewTicket)
        Me.Controls.Add(Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGroupAlerts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Group Alerts"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtNotifyTheseStakeHoldersOnDueDateLapse As System.Windows.Forms.TextBox
    Friend WithEvents txtNotifyTheseStakeHoldersOnRespondDateLapse As System.Windows.Forms.TextBox
    Friend WithEvents txtNotifyTheseStakeHoldersOnTicketCompletion As System.Windows.Forms.TextBox
    Friend WithEvents chkNotifyStakeHoldersOnTicketCompletion As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyStakeHoldersOnRespondDateLapse As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyStakeHoldersOnDueDateLapse As System.Windows.Forms.CheckBox
    Friend WithEvents txtNotifyTheseStakeHoldersOnNewTicket As System.Windows.Forms.TextBox
    Friend WithEvents chkNotifyStakeHoldersOnNewTicket As System.Windows.Forms.CheckBox
    Friend WithEvents cmdChooseStakeHoldersToNotifyOnTicketCompletion As System.Windows.Forms.Button
    Friend WithEvents cmdChooseStakeHoldersToNotifyOnRespondDateLapse As System.Windows.Forms.Button
    Friend WithEvents cmdChooseStakeHoldersToNotifyOnNewTicket As System.Windows.Forms.Button
    Friend WithEvents cmdChooseStakeHoldersToNotifyOnDueDateLapse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents il As System.Windows.Forms.ImageList
End Class
