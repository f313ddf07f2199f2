<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditField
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditField))
        Me.cbSave = New System.Windows.Forms.Button()
        Me.il6 = New System.Windows.Forms.ImageList(Me.components)
        Me.cbClose = New System.Windows.Forms.Button()
        Me.panelDropDown = New System.Windows.Forms.Panel()
        Me.cmbDropDown = New System.Windows.Forms.ComboBox()
        Me.panelText = New System.Windows.Forms.Panel()
        Me.tbText = New System.Windows.Forms.TextBox()
        Me.panelDate = New System.Windows.Forms.Panel()
        Me.cbDeleteDate = New System.Windows.Forms.Button()
        Me.dtDate = New System.Windows.Forms.DateTimePicker()
        Me.lblField = New System.Windows.Forms.Label()
        Me.panelYesNo = New System.Windows.Forms.Panel()
        Me.optNo = New System.Windows.Forms.RadioButton()
        Me.optYes = New System.Windows.Forms.RadioButton()
        Me.panelNote = New System.Windows.Forms.Panel()
        Me.tbNote = New System.Windows.Forms.TextBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.panelDropDown.SuspendLayout()
        Me.panelText.SuspendLayout()
        Me.panelDate.SuspendLayout()
        Me.panelYesNo.SuspendLayout()
        Me.panelNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbSave
        '
        Me.cbSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSave.ImageKey = "save"
        Me.cbSave.ImageList = Me.il6
        Me.cbSave.Location = New System.Drawing.Point(373, 28)
        Me.cbSave.Name = "cbSave"
        Me.cbSave.Size = New System.Drawing.Size(117, 26)
        Me.cbSave.TabIndex = 1
        Me.cbSave.Text = "OK"
        Me.cbSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSave.UseVisualStyleBackColor = True
        '
        'il6
        '
        Me.il6.ImageStream = CType(resources.GetObject("il6.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il6.TransparentColor = System.Drawing.Color.Transparent
        Me.il6.Images.SetKeyName(0, "deleteDate")
        Me.il6.Images.SetKeyName(1, "deleteTechnician")
        Me.il6.Images.SetKeyName(2, "save")
        Me.il6.Images.SetKeyName(3, "asset")
        Me.il6.Images.SetKeyName(4, "assetAdd")
        Me.il6.Images.SetKeyName(5, "assetDelete")
        '
        'cbClose
        '
        Me.cbClose.Location = New System.Drawing.Point(373, 60)
        Me.cbClose.Name = "cbClose"
        Me.cbClose.Size = New System.Drawing.Size(117, 26)
        Me.cbClose.TabIndex = 2
        Me.cbClose.Text = "&Close"
        Me.cbClose.UseVisualStyleBackColor = True
        '
        'panelDropDown
        '
        Me.panelDropDown.Controls.Add(Me.cmbDropDown)
        Me.panelDropDown.Location = New System.Drawing.Point(9, 28)
        Me.panelDropDown.Name = "panelDropDown"
        Me.panelDropDown.Size = New System.Drawing.Size(340, 45)
        Me.panelDropDown.TabIndex = 4
        '
        'cmbDropDown
        '
        Me.cmbDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbDropDown.FormattingEnabled = True
        Me.cmbDropDown.Location = New System.Drawing.Point(3, 3)
        Me.cmbDropDown.Name = "cmbDropDown"
        Me.cmbDropDown.Size = New System.Drawing.Size(334, 21)
        Me.cmbDropDown.TabIndex = 18
        '
        'panelText
        '
        Me.panelText.Controls.Add(Me.tbText)
        Me.panelText.Location = New System.Drawing.Point(9, 79)
        Me.panelText.Name = "panelText"
        Me.panelText.Size = New System.Drawing.Size(340, 43)
        Me.panelText.TabIndex = 5
        '
        'tbText
        '
        Me.tbText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbText.Location = New System.Drawing.Point(3, 3)
        Me.tbText.Name = "tbText"
        Me.tbText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbText.Size = New System.Drawing.Size(334, 20)
        Me.tbText.TabIndex = 21
        '
        'panelDate
        '
        Me.panelDate.Controls.Add(Me.cbDeleteDate)
        Me.panelDate.Controls.Add(Me.dtDate)
        Me.panelDate.Location = New System.Drawing.Point(9, 128)
        Me.panelDate.Name = "panelDate"
        Me.panelDate.Size = New System.Drawing.Size(340, 45)
        Me.panelDate.TabIndex = 6
        '
        'cbDeleteDate
        '
        Me.cbDeleteDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbDeleteDate.ImageKey = "deleteDate"
        Me.cbDeleteDate.ImageList = Me.il6
        Me.cbDeleteDate.Location = New System.Drawing.Point(117, 11)
        Me.cbDeleteDate.Name = "cbDeleteDate"
        Me.cbDeleteDate.Size = New System.Drawing.Size(30, 24)
        Me.cbDeleteDate.TabIndex = 76
        Me.cbDeleteDate.UseVisualStyleBackColor = True
        '
        'dtDate
        '
        Me.dtDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.dtDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDate.Location = New System.Drawing.Point(3, 12)
        Me.dtDate.Name = "dtDate"
        Me.dtDate.Size = New System.Drawing.Size(107, 20)
        Me.dtDate.TabIndex = 74
        '
        'lblField
        '
        Me.lblField.Location = New System.Drawing.Point(8, 9)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(301, 18)
        Me.lblField.TabIndex = 8
        Me.lblField.Text = "Field Name"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelYesNo
        '
        Me.panelYesNo.Controls.Add(Me.optNo)
        Me.panelYesNo.Controls.Add(Me.optYes)
        Me.panelYesNo.Location = New System.Drawing.Point(9, 179)
        Me.panelYesNo.Name = "panelYesNo"
        Me.panelYesNo.Size = New System.Drawing.Size(340, 42)
        Me.panelYesNo.TabIndex = 9
        '
        'optNo
        '
        Me.optNo.AutoSize = True
        Me.optNo.Location = New System.Drawing.Point(117, 12)
        Me.optNo.Name = "optNo"
        Me.optNo.Size = New System.Drawing.Size(39, 17)
        Me.optNo.TabIndex = 1
        Me.optNo.TabStop = True
        Me.optNo.Text = "No"
        Me.optNo.UseVisualStyleBackColor = True
        '
        'optYes
        '
        Me.optYes.AutoSize = True
        Me.optYes.Location = New System.Drawing.Point(11, 12)
        Me.optYes.Name = "optYes"
        Me.optYes.Size = New System.Drawing.Size(43, 17)
        Me.optYes.TabIndex = 0
        Me.optYes.TabStop = True
        Me.optYes.Text = "Yes"
        Me.optYes.UseVisualStyleBackColor = True
        '
        'panelNote
        '
        Me.panelNote.Controls.Add(Me.tbNote)
        Me.panelNote.Location = New System.Drawing.Point(12, 223)
        Me.panelNote.Name = "panelNote"
        Me.panelNote.Size = New System.Drawing.Size(340, 205)
        Me.panelNote.TabIndex = 11
        Me.panelNote.Visible = False
        '
        'tbNote
        '
        Me.tbNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbNote.Location = New System.Drawing.Point(3, 3)
        Me.tbNote.Multiline = True
        Me.tbNote.Name = "tbNote"
        Me.tbNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbNote.Size = New System.Drawing.Size(334, 199)
        Me.tbNote.TabIndex = 22
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(373, 89)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(117, 72)
        Me.lblWarning.TabIndex = 33
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmEditField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 434)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.panelNote)
        Me.Controls.Add(Me.panelYesNo)
        Me.Controls.Add(Me.panelText)
        Me.Controls.Add(Me.lblField)
        Me.Controls.Add(Me.cbClose)
        Me.Controls.Add(Me.panelDate)
        Me.Controls.Add(Me.cbSave)
        Me.Controls.Add(Me.panelDropDown)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditField"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit"
        Me.panelDropDown.ResumeLayout(False)
        Me.panelText.ResumeLayout(False)
        Me.panelText.PerformLayout()
        Me.panelDate.ResumeLayout(False)
        Me.panelYesNo.ResumeLayout(False)
        Me.panelYesNo.PerformLayout()
        Me.panelNote.ResumeLayout(False)
        Me.panelNote.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbSave As System.Windows.Forms.Button
    Friend WithEvents cbClose As System.Windows.Forms.Button
    Friend WithEvents panelDropDown As System.Windows.Forms.Panel
    Friend WithEvents cmbDropDown As System.Windows.Forms.ComboBox
    Friend WithEvents panelText As System.Windows.Forms.Panel
    Friend WithEvents tbText As System.Windows.Forms.TextBox
    Friend WithEvents panelDate As System.Windows.Forms.Panel
    Friend WithEvents cbDeleteDate As System.Windows.Forms.Button
    Friend WithEvents dtDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents panelYesNo As System.Windows.Forms.Panel
    Friend WithEvents optNo As System.Windows.Forms.RadioButton
    Friend WithEvents optYes As System.Windows.Forms.RadioButton
    Friend WithEvents il6 As System.Windows.Forms.ImageList
    Friend WithEvents panelNote As System.Windows.Forms.Panel
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents tbNote As System.Windows.Forms.TextBox
End Class
