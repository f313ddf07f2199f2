<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewDimension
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
        Me.txtDimensionName = New System.Windows.Forms.TextBox()
        Me.lblServerAzure = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboField1 = New System.Windows.Forms.ComboBox()
        Me.cboField2 = New System.Windows.Forms.ComboBox()
        Me.cboField3 = New System.Windows.Forms.ComboBox()
        Me.cboField4 = New System.Windows.Forms.ComboBox()
        Me.cboField5 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdConfirm = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtDimensionName
        '
        Me.txtDimensionName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDimensionName.Location = New System.Drawing.Point(12, 64)
        Me.txtDimensionName.Name = "txtDimensionName"
        Me.txtDimensionName.Size = New System.Drawing.Size(270, 21)
        Me.txtDimensionName.TabIndex = 3
        '
        'lblServerAzure
        '
        Me.lblServerAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerAzure.Location = New System.Drawing.Point(12, 43)
        Me.lblServerAzure.Name = "lblServerAzure"
        Me.lblServerAzure.Size = New System.Drawing.Size(273, 18)
        Me.lblServerAzure.TabIndex = 2
        Me.lblServerAzure.Text = "Give a name to this new dimension"
        Me.lblServerAzure.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Gray
        Me.lblTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(273, 20)
        Me.lblTitle.TabIndex = 16
        Me.lblTitle.Text = "New Hierarchy"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(273, 18)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Specify fields for the hierarchy composite dimension"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(273, 18)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Eg. Country > State > City"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboField1
        '
        Me.cboField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField1.FormattingEnabled = True
        Me.cboField1.Location = New System.Drawing.Point(13, 156)
        Me.cboField1.Name = "cboField1"
        Me.cboField1.Size = New System.Drawing.Size(268, 21)
        Me.cboField1.TabIndex = 19
        '
        'cboField2
        '
        Me.cboField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField2.FormattingEnabled = True
        Me.cboField2.Location = New System.Drawing.Point(38, 183)
        Me.cboField2.Name = "cboField2"
        Me.cboField2.Size = New System.Drawing.Size(268, 21)
        Me.cboField2.TabIndex = 20
        '
        'cboField3
        '
        Me.cboField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField3.FormattingEnabled = True
        Me.cboField3.Location = New System.Drawing.Point(69, 210)
        Me.cboField3.Name = "cboField3"
        Me.cboField3.Size = New System.Drawing.Size(268, 21)
        Me.cboField3.TabIndex = 21
        '
        'cboField4
        '
        Me.cboField4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField4.FormattingEnabled = True
        Me.cboField4.Location = New System.Drawing.Point(99, 237)
        Me.cboField4.Name = "cboField4"
        Me.cboField4.Size = New System.Drawing.Size(268, 21)
        Me.cboField4.TabIndex = 22
        '
        'cboField5
        '
        Me.cboField5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField5.FormattingEnabled = True
        Me.cboField5.Location = New System.Drawing.Point(127, 264)
        Me.cboField5.Name = "cboField5"
        Me.cboField5.Size = New System.Drawing.Size(268, 21)
        Me.cboField5.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Location = New System.Drawing.Point(9, 288)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(577, 40)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Note: You need to specify at least 2 fields to create a composite hierarcy dimen" & _
            "sion"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(455, 92)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(131, 26)
        Me.cmdCancel.TabIndex = 26
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdConfirm
        '
        Me.cmdConfirm.Location = New System.Drawing.Point(455, 60)
        Me.cmdConfirm.Name = "cmdConfirm"
        Me.cmdConfirm.Size = New System.Drawing.Size(131, 26)
        Me.cmdConfirm.TabIndex = 25
        Me.cmdConfirm.Text = "Add"
        Me.cmdConfirm.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(397, 123)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(189, 81)
        Me.lblWarning.TabIndex = 27
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmNewDimension
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 329)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdConfirm)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboField5)
        Me.Controls.Add(Me.cboField4)
        Me.Controls.Add(Me.cboField3)
        Me.Controls.Add(Me.cboField2)
        Me.Controls.Add(Me.cboField1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtDimensionName)
        Me.Controls.Add(Me.lblServerAzure)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewDimension"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add new Composite dimension"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDimensionName As System.Windows.Forms.TextBox
    Friend WithEvents lblServerAzure As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboField1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboField2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboField3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboField4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboField5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdConfirm As System.Windows.Forms.Button
    Friend WithEvents lblWarning As System.Windows.Forms.Label
End Class
