<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOldEmails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOldEmails))
        Me.tlp = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.cmdShow = New System.Windows.Forms.Button()
        Me.cboTimePeriod = New System.Windows.Forms.ComboBox()
        Me.chkExcludeExportedItems = New System.Windows.Forms.CheckBox()
        Me.dtOld = New System.Windows.Forms.DateTimePicker()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.Lv = New System.Windows.Forms.ListView()
        Me.colSubject = New System.Windows.Forms.ColumnHeader()
        Me.colReceivedDate = New System.Windows.Forms.ColumnHeader()
        Me.colExported = New System.Windows.Forms.ColumnHeader()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkAll = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.tlp.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlp
        '
        Me.tlp.ColumnCount = 1
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp.Controls.Add(Me.Panel2, 0, 0)
        Me.tlp.Controls.Add(Me.Lv, 0, 1)
        Me.tlp.Controls.Add(Me.Panel3, 0, 2)
        Me.tlp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlp.Location = New System.Drawing.Point(0, 0)
        Me.tlp.Name = "tlp"
        Me.tlp.RowCount = 3
        Me.tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlp.Size = New System.Drawing.Size(892, 504)
        Me.tlp.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblResult)
        Me.Panel2.Controls.Add(Me.cmdShow)
        Me.Panel2.Controls.Add(Me.cboTimePeriod)
        Me.Panel2.Controls.Add(Me.chkExcludeExportedItems)
        Me.Panel2.Controls.Add(Me.dtOld)
        Me.Panel2.Controls.Add(Me.lbl1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(886, 84)
        Me.Panel2.TabIndex = 1
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(3, 70)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(37, 13)
        Me.lblResult.TabIndex = 5
        Me.lblResult.Text = "Result"
        '
        'cmdShow
        '
        Me.cmdShow.Image = CType(resources.GetObject("cmdShow.Image"), System.Drawing.Image)
        Me.cmdShow.Location = New System.Drawing.Point(191, 17)
        Me.cmdShow.Name = "cmdShow"
        Me.cmdShow.Size = New System.Drawing.Size(92, 26)
        Me.cmdShow.TabIndex = 4
        Me.cmdShow.Text = "Show"
        Me.cmdShow.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdShow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdShow.UseVisualStyleBackColor = True
        '
        'cboTimePeriod
        '
        Me.cboTimePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimePeriod.FormattingEnabled = True
        Me.cboTimePeriod.Location = New System.Drawing.Point(6, 17)
        Me.cboTimePeriod.Name = "cboTimePeriod"
        Me.cboTimePeriod.Size = New System.Drawing.Size(179, 21)
        Me.cboTimePeriod.TabIndex = 3
        '
        'chkExcludeExportedItems
        '
        Me.chkExcludeExportedItems.AutoSize = True
        Me.chkExcludeExportedItems.Checked = True
        Me.chkExcludeExportedItems.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeExportedItems.Location = New System.Drawing.Point(191, 47)
        Me.chkExcludeExportedItems.Name = "chkExcludeExportedItems"
        Me.chkExcludeExportedItems.Size = New System.Drawing.Size(172, 17)
        Me.chkExcludeExportedItems.TabIndex = 2
        Me.chkExcludeExportedItems.Text = "Exclude already exported items"
        Me.chkExcludeExportedItems.UseVisualStyleBackColor = True
        '
        'dtOld
        '
        Me.dtOld.Location = New System.Drawing.Point(6, 44)
        Me.dtOld.Name = "dtOld"
        Me.dtOld.Size = New System.Drawing.Size(179, 20)
        Me.dtOld.TabIndex = 1
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(3, 0)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(112, 13)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Text = "Show Items older than"
        '
        'Lv
        '
        Me.Lv.CheckBoxes = True
        Me.Lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSubject, Me.colReceivedDate, Me.colExported})
        Me.Lv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lv.FullRowSelect = True
        Me.Lv.Location = New System.Drawing.Point(3, 93)
        Me.Lv.Name = "Lv"
        Me.Lv.Size = New System.Drawing.Size(886, 358)
        Me.Lv.SmallImageList = Me.il
        Me.Lv.TabIndex = 2
        Me.Lv.UseCompatibleStateImageBehavior = False
        Me.Lv.View = System.Windows.Forms.View.Details
        '
        'colSubject
        '
        Me.colSubject.Text = "Subject"
        Me.colSubject.Width = 409
        '
        'colReceivedDate
        '
        Me.colReceivedDate.Text = "Created"
        Me.colReceivedDate.Width = 254
        '
        'colExported
        '
        Me.colExported.Text = "Already Exported?"
        Me.colExported.Width = 130
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "appointment")
        Me.il.Images.SetKeyName(1, "task")
        Me.il.Images.SetKeyName(2, "mail")
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkAll)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 457)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(886, 44)
        Me.Panel3.TabIndex = 3
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Location = New System.Drawing.Point(3, 3)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(71, 17)
        Me.chkAll.TabIndex = 2
        Me.chkAll.Text = "Check All"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdExport)
        Me.Panel1.Controls.Add(Me.cmdDelete)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(518, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(368, 44)
        Me.Panel1.TabIndex = 1
        '
        'cmdExport
        '
        Me.cmdExport.Image = CType(resources.GetObject("cmdExport.Image"), System.Drawing.Image)
        Me.cmdExport.Location = New System.Drawing.Point(3, 9)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(180, 26)
        Me.cmdExport.TabIndex = 2
        Me.cmdExport.Text = "Export Checked Items"
        Me.cmdExport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExport.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Image = CType(resources.GetObject("cmdDelete.Image"), System.Drawing.Image)
        Me.cmdDelete.Location = New System.Drawing.Point(189, 9)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(176, 26)
        Me.cmdDelete.TabIndex = 0
        Me.cmdDelete.Text = "Delete Checked Items"
        Me.cmdDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'frmOldEmails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(892, 504)
        Me.Controls.Add(Me.tlp)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOldEmails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Emails Age Summary Information"
        Me.tlp.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlp As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents cmdShow As System.Windows.Forms.Button
    Friend WithEvents cboTimePeriod As System.Windows.Forms.ComboBox
    Friend WithEvents chkExcludeExportedItems As System.Windows.Forms.CheckBox
    Friend WithEvents dtOld As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents Lv As System.Windows.Forms.ListView
    Friend WithEvents colSubject As System.Windows.Forms.ColumnHeader
    Friend WithEvents colReceivedDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colExported As System.Windows.Forms.ColumnHeader
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
End Class
