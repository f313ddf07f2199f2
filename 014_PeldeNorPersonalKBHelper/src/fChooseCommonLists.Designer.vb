<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fChooseCommonLists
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fChooseCommonLists))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.ilTree = New System.Windows.Forms.ImageList(Me.components)
        Me.lvLists = New System.Windows.Forms.ListView()
        Me.colFolderName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.lblExistingLists = New System.Windows.Forms.Label()
        Me.cbSave = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancel.ImageKey = "(none)"
        Me.cmdCancel.Location = New System.Drawing.Point(600, 419)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(189, 32)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "E&xit"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'ilTree
        '
        Me.ilTree.ImageStream = CType(resources.GetObject("ilTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTree.TransparentColor = System.Drawing.Color.Transparent
        Me.ilTree.Images.SetKeyName(0, "folder")
        Me.ilTree.Images.SetKeyName(1, "folder_add")
        Me.ilTree.Images.SetKeyName(2, "folder_delete")
        Me.ilTree.Images.SetKeyName(3, "save")
        '
        'lvLists
        '
        Me.lvLists.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFolderName, Me.colPath})
        Me.lvLists.FullRowSelect = True
        Me.lvLists.Location = New System.Drawing.Point(12, 30)
        Me.lvLists.MultiSelect = False
        Me.lvLists.Name = "lvLists"
        Me.lvLists.Size = New System.Drawing.Size(582, 421)
        Me.lvLists.SmallImageList = Me.ilTree
        Me.lvLists.TabIndex = 1
        Me.lvLists.UseCompatibleStateImageBehavior = False
        Me.lvLists.View = System.Windows.Forms.View.Details
        '
        'colFolderName
        '
        Me.colFolderName.Text = "Name"
        Me.colFolderName.Width = 157
        '
        'colPath
        '
        Me.colPath.Text = "Path"
        Me.colPath.Width = 268
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(600, 103)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(189, 264)
        Me.lblWarning.TabIndex = 5
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdNew
        '
        Me.cmdNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNew.ImageKey = "folder_add"
        Me.cmdNew.ImageList = Me.ilTree
        Me.cmdNew.Location = New System.Drawing.Point(600, 30)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(189, 32)
        Me.cmdNew.TabIndex = 2
        Me.cmdNew.Text = "Choose New Folder"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDelete.ImageKey = "folder_delete"
        Me.cmdDelete.ImageList = Me.ilTree
        Me.cmdDelete.Location = New System.Drawing.Point(600, 68)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(189, 32)
        Me.cmdDelete.TabIndex = 3
        Me.cmdDelete.Text = "Remove Folder"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'lblExistingLists
        '
        Me.lblExistingLists.Location = New System.Drawing.Point(12, 9)
        Me.lblExistingLists.Name = "lblExistingLists"
        Me.lblExistingLists.Size = New System.Drawing.Size(539, 18)
        Me.lblExistingLists.TabIndex = 0
        Me.lblExistingLists.Text = "Chosen Folders"
        Me.lblExistingLists.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbSave
        '
        Me.cbSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbSave.ImageKey = "save"
        Me.cbSave.ImageList = Me.ilTree
        Me.cbSave.Location = New System.Drawing.Point(600, 381)
        Me.cbSave.Name = "cbSave"
        Me.cbSave.Size = New System.Drawing.Size(189, 32)
        Me.cbSave.TabIndex = 4
        Me.cbSave.Text = "Save"
        Me.cbSave.UseVisualStyleBackColor = True
        '
        'fChooseCommonLists
        '
        Me.AcceptButton = Me.cmdNew
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(796, 459)
        Me.Controls.Add(Me.cbSave)
        Me.Controls.Add(Me.lblExistingLists)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lvLists)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fChooseCommonLists"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configure KB Folders"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lvLists As System.Windows.Forms.ListView
    Friend WithEvents colFolderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents ilTree As System.Windows.Forms.ImageList
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents lblExistingLists As System.Windows.Forms.Label
    Friend WithEvents cbSave As System.Windows.Forms.Button
End Class
