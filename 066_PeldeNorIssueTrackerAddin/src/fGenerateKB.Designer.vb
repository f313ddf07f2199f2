<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fGenerateKB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fGenerateKB))
        Me.lblSelectCategory = New System.Windows.Forms.Label()
        Me.cboProblemCategoryNewKB = New System.Windows.Forms.ComboBox()
        Me.cboProblemTypeNewKB = New System.Windows.Forms.ComboBox()
        Me.lblSelectType = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdGenerateKB = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSelectCategory
        '
        Me.lblSelectCategory.Location = New System.Drawing.Point(14, 15)
        Me.lblSelectCategory.Name = "lblSelectCategory"
        Me.lblSelectCategory.Size = New System.Drawing.Size(169, 16)
        Me.lblSelectCategory.TabIndex = 0
        Me.lblSelectCategory.Text = "Select a Problem Category"
        '
        'cboProblemCategoryNewKB
        '
        Me.cboProblemCategoryNewKB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemCategoryNewKB.FormattingEnabled = True
        Me.cboProblemCategoryNewKB.Location = New System.Drawing.Point(193, 12)
        Me.cboProblemCategoryNewKB.Name = "cboProblemCategoryNewKB"
        Me.cboProblemCategoryNewKB.Size = New System.Drawing.Size(234, 21)
        Me.cboProblemCategoryNewKB.TabIndex = 1
        '
        'cboProblemTypeNewKB
        '
        Me.cboProblemTypeNewKB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemTypeNewKB.FormattingEnabled = True
        Me.cboProblemTypeNewKB.Location = New System.Drawing.Point(193, 39)
        Me.cboProblemTypeNewKB.Name = "cboProblemTypeNewKB"
        Me.cboProblemTypeNewKB.Size = New System.Drawing.Size(234, 21)
        Me.cboProblemTypeNewKB.TabIndex = 3
        '
        'lblSelectType
        '
        Me.lblSelectType.Location = New System.Drawing.Point(14, 42)
        Me.lblSelectType.Name = "lblSelectType"
        Me.lblSelectType.Size = New System.Drawing.Size(169, 16)
        Me.lblSelectType.TabIndex = 2
        Me.lblSelectType.Text = "Select a Problem Type"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Image = My.Resources.Resources.shutdown
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(280, 109)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(149, 30)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdGenerateKB
        '
        Me.cmdGenerateKB.Image = My.Resources.Resources.KB
        Me.cmdGenerateKB.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdGenerateKB.Location = New System.Drawing.Point(280, 76)
        Me.cmdGenerateKB.Name = "cmdGenerateKB"
        Me.cmdGenerateKB.Size = New System.Drawing.Size(149, 30)
        Me.cmdGenerateKB.TabIndex = 4
        Me.cmdGenerateKB.Text = "Generate KB..."
        Me.cmdGenerateKB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdGenerateKB.UseVisualStyleBackColor = True
        '
        'fGenerateKB
        '
        Me.AcceptButton = Me.cmdGenerateKB
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(437, 158)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdGenerateKB)
        Me.Controls.Add(Me.cboProblemTypeNewKB)
        Me.Controls.Add(Me.lblSelectType)
        Me.Controls.Add(Me.cboProblemCategoryNewKB)
        Me.Controls.Add(Me.lblSelectCategory)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fGenerateKB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generate new KB from selected Email"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSelectCategory As System.Windows.Forms.Label
    Friend WithEvents cboProblemCategoryNewKB As System.Windows.Forms.ComboBox
    Friend WithEvents cboProblemTypeNewKB As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectType As System.Windows.Forms.Label
    Friend WithEvents cmdGenerateKB As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
