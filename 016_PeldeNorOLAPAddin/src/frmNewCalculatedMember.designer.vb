<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewCalculatedMember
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
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtCaption = New System.Windows.Forms.TextBox
        Me.lblServerAzure = New System.Windows.Forms.Label
        Me.cboThird = New System.Windows.Forms.ComboBox
        Me.cboSecond = New System.Windows.Forms.ComboBox
        Me.cboOperator1 = New System.Windows.Forms.ComboBox
        Me.cboFirst = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboOperator2 = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.optPrecedence1 = New System.Windows.Forms.RadioButton
        Me.optPrecedence2 = New System.Windows.Forms.RadioButton
        Me.lblWarning = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.txtView = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Gray
        Me.lblTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(273, 20)
        Me.lblTitle.TabIndex = 19
        Me.lblTitle.Text = "New Calculated Field"
        '
        'txtCaption
        '
        Me.txtCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaption.Location = New System.Drawing.Point(12, 64)
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.Size = New System.Drawing.Size(229, 21)
        Me.txtCaption.TabIndex = 18
        '
        'lblServerAzure
        '
        Me.lblServerAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerAzure.Location = New System.Drawing.Point(12, 43)
        Me.lblServerAzure.Name = "lblServerAzure"
        Me.lblServerAzure.Size = New System.Drawing.Size(273, 18)
        Me.lblServerAzure.TabIndex = 17
        Me.lblServerAzure.Text = "Give a caption for this calculated member "
        Me.lblServerAzure.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboThird
        '
        Me.cboThird.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboThird.FormattingEnabled = True
        Me.cboThird.Location = New System.Drawing.Point(620, 123)
        Me.cboThird.Name = "cboThird"
        Me.cboThird.Size = New System.Drawing.Size(173, 21)
        Me.cboThird.TabIndex = 27
        '
        'cboSecond
        '
        Me.cboSecond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSecond.FormattingEnabled = True
        Me.cboSecond.Location = New System.Drawing.Point(316, 123)
        Me.cboSecond.Name = "cboSecond"
        Me.cboSecond.Size = New System.Drawing.Size(173, 21)
        Me.cboSecond.TabIndex = 26
        '
        'cboOperator1
        '
        Me.cboOperator1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperator1.FormattingEnabled = True
        Me.cboOperator1.Location = New System.Drawing.Point(191, 123)
        Me.cboOperator1.Name = "cboOperator1"
        Me.cboOperator1.Size = New System.Drawing.Size(119, 21)
        Me.cboOperator1.TabIndex = 25
        '
        'cboFirst
        '
        Me.cboFirst.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFirst.FormattingEnabled = True
        Me.cboFirst.Location = New System.Drawing.Point(12, 123)
        Me.cboFirst.Name = "cboFirst"
        Me.cboFirst.Size = New System.Drawing.Size(173, 21)
        Me.cboFirst.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 18)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Select 1st field"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(86, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 18)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "*"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(241, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 18)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "*"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(188, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 18)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "operator"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(393, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 18)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "*"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(313, 102)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 18)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Select 2nd field"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(492, 102)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 18)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "operator"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboOperator2
        '
        Me.cboOperator2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperator2.FormattingEnabled = True
        Me.cboOperator2.Location = New System.Drawing.Point(495, 123)
        Me.cboOperator2.Name = "cboOperator2"
        Me.cboOperator2.Size = New System.Drawing.Size(119, 21)
        Me.cboOperator2.TabIndex = 35
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(617, 102)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(91, 18)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "Select 3rd field"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(9, 175)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(28, 18)
        Me.Label7.TabIndex = 39
        Me.Label7.Text = "*"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(23, 175)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(91, 18)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "Required fields"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optPrecedence1
        '
        Me.optPrecedence1.AutoSize = True
        Me.optPrecedence1.Checked = True
        Me.optPrecedence1.Location = New System.Drawing.Point(191, 150)
        Me.optPrecedence1.Name = "optPrecedence1"
        Me.optPrecedence1.Size = New System.Drawing.Size(100, 17)
        Me.optPrecedence1.TabIndex = 41
        Me.optPrecedence1.TabStop = True
        Me.optPrecedence1.Text = "1st Precedence"
        Me.optPrecedence1.UseVisualStyleBackColor = True
        '
        'optPrecedence2
        '
        Me.optPrecedence2.AutoSize = True
        Me.optPrecedence2.Location = New System.Drawing.Point(495, 150)
        Me.optPrecedence2.Name = "optPrecedence2"
        Me.optPrecedence2.Size = New System.Drawing.Size(100, 17)
        Me.optPrecedence2.TabIndex = 42
        Me.optPrecedence2.Text = "1st Precedence"
        Me.optPrecedence2.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(9, 209)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(500, 66)
        Me.lblWarning.TabIndex = 43
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(-5, 202)
        Me.Label12.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(800, 1)
        Me.Label12.TabIndex = 46
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(652, 218)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(131, 28)
        Me.cmdCancel.TabIndex = 45
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(515, 218)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(131, 28)
        Me.cmdAdd.TabIndex = 44
        Me.cmdAdd.Text = "Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'txtView
        '
        Me.txtView.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtView.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtView.ForeColor = System.Drawing.Color.Blue
        Me.txtView.Location = New System.Drawing.Point(244, 67)
        Me.txtView.Name = "txtView"
        Me.txtView.ReadOnly = True
        Me.txtView.Size = New System.Drawing.Size(549, 14)
        Me.txtView.TabIndex = 47
        '
        'frmNewCalculatedMember
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(796, 284)
        Me.Controls.Add(Me.txtView)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.optPrecedence2)
        Me.Controls.Add(Me.optPrecedence1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cboOperator2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboThird)
        Me.Controls.Add(Me.cboSecond)
        Me.Controls.Add(Me.cboOperator1)
        Me.Controls.Add(Me.cboFirst)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtCaption)
        Me.Controls.Add(Me.lblServerAzure)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewCalculatedMember"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add new calculated member"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtCaption As System.Windows.Forms.TextBox
    Friend WithEvents lblServerAzure As System.Windows.Forms.Label
    Friend WithEvents cboThird As System.Windows.Forms.ComboBox
    Friend WithEvents cboSecond As System.Windows.Forms.ComboBox
    Friend WithEvents cboOperator1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFirst As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboOperator2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents optPrecedence1 As System.Windows.Forms.RadioButton
    Friend WithEvents optPrecedence2 As System.Windows.Forms.RadioButton
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents txtView As System.Windows.Forms.TextBox
End Class
