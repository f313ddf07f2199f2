<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColumns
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColumns))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdConfirm = New System.Windows.Forms.Button()
        Me.lvColumns = New System.Windows.Forms.ListView()
        Me.colFieldNames = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.lvCompulsory = New System.Windows.Forms.ListView()
        Me.colMandatory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(306, 40)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(122, 28)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdConfirm
        '
        Me.cmdConfirm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdConfirm.Location = New System.Drawing.Point(306, 6)
        Me.cmdConfirm.Name = "cmdConfirm"
        Me.cmdConfirm.Size = New System.Drawing.Size(122, 28)
        Me.cmdConfirm.TabIndex = 4
        Me.cmdConfirm.Text = "Confirm"
        Me.cmdConfirm.UseVisualStyleBackColor = True
        '
        'lvColumns
        '
        Me.lvColumns.CheckBoxes = True
        Me.lvColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFieldNames})
        Me.lvColumns.FullRowSelect = True
        Me.lvColumns.Location = New System.Drawing.Point(12, 80)
        Me.lvColumns.MultiSelect = False
        Me.lvColumns.Name = "lvColumns"
        Me.lvColumns.Size = New System.Drawing.Size(285, 359)
        Me.lvColumns.SmallImageList = Me.il
        Me.lvColumns.TabIndex = 6
        Me.lvColumns.UseCompatibleStateImageBehavior = False
        Me.lvColumns.View = System.Windows.Forms.View.Details
        '
        'colFieldNames
        '
        Me.colFieldNames.Text = "Show/Hide Fields"
        Me.colFieldNames.Width = 249
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "field")
        '
        'lvCompulsory
        '
        Me.lvCompulsory.BackColor = System.Drawing.SystemColors.Control
        Me.lvCompulsory.CheckBoxes = True
        Me.lvCompulsory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMandatory})
        Me.lvCompulsory.Enabled = False
        Me.lvCompulsory.FullRowSelect = True
        Me.lvCompulsory.Location = New System.Drawing.Point(12, 6)
        Me.lvCompulsory.MultiSelect = False
        Me.lvCompulsory.Name = "lvCompulsory"
        Me.lvCompulsory.Size = New System.Drawing.Size(285, 68)
        Me.lvCompulsory.SmallImageList = Me.il
        Me.lvCompulsory.TabIndex = 7
        Me.lvCompulsory.UseCompatibleStateImageBehavior = False
        Me.lvCompulsory.View = System.Windows.Forms.View.Details
        '
        'colMandatory
        '
        Me.colMandatory.Text = "Compulsory/Fixed Fields"
        Me.colMandatory.Width = 249
        '
        'frmColumns
        '
        Me.AcceptButton = Me.cmdConfirm
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(437, 451)
        Me.Controls.Add(Me.lvCompulsory)
        Me.Controls.Add(Me.lvColumns)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdConfirm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColumns"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose Columns to display"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdConfirm As System.Windows.Forms.Button
    Friend WithEvents lvColumns As System.Windows.Forms.ListView
    Friend WithEvents colFieldNames As System.Windows.Forms.ColumnHeader
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents lvCompulsory As System.Windows.Forms.ListView
    Friend WithEvents colMandatory As System.Windows.Forms.ColumnHeader
End Class
