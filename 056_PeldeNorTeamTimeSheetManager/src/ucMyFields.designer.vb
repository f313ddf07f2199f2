<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMyFields
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.tbCustomFields = New System.Windows.Forms.TabControl()
        Me.tabFields = New System.Windows.Forms.TabPage()
        Me.txtCustomFieldsGeneralTitle = New System.Windows.Forms.TextBox()
        Me.lblCustomFieldsGeneric = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tabLists = New System.Windows.Forms.TabPage()
        Me.lbLists = New System.Windows.Forms.ListBox()
        Me.cmdNewList = New System.Windows.Forms.Button()
        Me.chkMandatory = New System.Windows.Forms.CheckBox()
        Me.cmdRenameList = New System.Windows.Forms.Button()
        Me.cmdDeleteList = New System.Windows.Forms.Button()
        Me.lblSelectACustomList = New System.Windows.Forms.Label()
        Me.fpsList = New FarPoint.Win.Spread.FpSpread()
        Me.fpsList_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tbCustomFields.SuspendLayout()
        Me.tabFields.SuspendLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLists.SuspendLayout()
        CType(Me.fpsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fpsList_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbCustomFields
        '
        Me.tbCustomFields.Controls.Add(Me.tabFields)
        Me.tbCustomFields.Controls.Add(Me.tabLists)
        Me.tbCustomFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCustomFields.Location = New System.Drawing.Point(0, 0)
        Me.tbCustomFields.Name = "tbCustomFields"
        Me.tbCustomFields.SelectedIndex = 0
        Me.tbCustomFields.Size = New System.Drawing.Size(705, 430)
        Me.tbCustomFields.TabIndex = 0
        '
        'tabFields
        '
        Me.tabFields.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabFields.Controls.Add(Me.txtCustomFieldsGeneralTitle)
        Me.tabFields.Controls.Add(Me.lblCustomFieldsGeneric)
        Me.tabFields.Controls.Add(Me.Label1)
        Me.tabFields.Controls.Add(Me.fps)
        Me.tabFields.Location = New System.Drawing.Point(4, 22)
        Me.tabFields.Name = "tabFields"
        Me.tabFields.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFields.Size = New System.Drawing.Size(697, 404)
        Me.tabFields.TabIndex = 2
        Me.tabFields.Text = "Custom Fields"
        '
        'txtCustomFieldsGeneralTitle
        '
        Me.txtCustomFieldsGeneralTitle.Location = New System.Drawing.Point(482, 4)
        Me.txtCustomFieldsGeneralTitle.Name = "txtCustomFieldsGeneralTitle"
        Me.txtCustomFieldsGeneralTitle.Size = New System.Drawing.Size(209, 20)
        Me.txtCustomFieldsGeneralTitle.TabIndex = 36
        '
        'lblCustomFieldsGeneric
        '
        Me.lblCustomFieldsGeneric.Location = New System.Drawing.Point(224, 6)
        Me.lblCustomFieldsGeneric.Name = "lblCustomFieldsGeneric"
        Me.lblCustomFieldsGeneric.Size = New System.Drawing.Size(252, 18)
        Me.lblCustomFieldsGeneric.TabIndex = 35
        Me.lblCustomFieldsGeneric.Text = "Refer 'Custom Fields' to as"
        Me.lblCustomFieldsGeneric.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(212, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Custom Fields"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fps
        '
        Me.fps.AccessibleDescription = ""
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.fps.Location = New System.Drawing.Point(6, 27)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(685, 371)
        Me.fps.TabIndex = 1
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'tabLists
        '
        Me.tabLists.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabLists.Controls.Add(Me.lbLists)
        Me.tabLists.Controls.Add(Me.cmdNewList)
        Me.tabLists.Controls.Add(Me.chkMandatory)
        Me.tabLists.Controls.Add(Me.cmdRenameList)
        Me.tabLists.Controls.Add(Me.cmdDeleteList)
        Me.tabLists.Controls.Add(Me.lblSelectACustomList)
        Me.tabLists.Controls.Add(Me.fpsList)
        Me.tabLists.Location = New System.Drawing.Point(4, 22)
        Me.tabLists.Name = "tabLists"
        Me.tabLists.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLists.Size = New System.Drawing.Size(697, 404)
        Me.tabLists.TabIndex = 3
        Me.tabLists.Text = "Custom Lists"
        '
        'lbLists
        '
        Me.lbLists.FormattingEnabled = True
        Me.lbLists.Location = New System.Drawing.Point(6, 33)
        Me.lbLists.Name = "lbLists"
        Me.lbLists.Size = New System.Drawing.Size(265, 342)
        Me.lbLists.TabIndex = 11
        '
        'cmdNewList
        '
        Me.cmdNewList.Location = New System.Drawing.Point(277, 7)
        Me.cmdNewList.Name = "cmdNewList"
        Me.cmdNewList.Size = New System.Drawing.Size(106, 23)
        Me.cmdNewList.TabIndex = 7
        Me.cmdNewList.Text = "New List"
        Me.cmdNewList.UseVisualStyleBackColor = True
        '
        'chkMandatory
        '
        Me.chkMandatory.Location = New System.Drawing.Point(6, 378)
        Me.chkMandatory.Name = "chkMandatory"
        Me.chkMandatory.Size = New System.Drawing.Size(265, 20)
        Me.chkMandatory.TabIndex = 6
        Me.chkMandatory.Text = "Mandatory"
        Me.chkMandatory.UseVisualStyleBackColor = True
        '
        'cmdRenameList
        '
        Me.cmdRenameList.Location = New System.Drawing.Point(389, 7)
        Me.cmdRenameList.Name = "cmdRenameList"
        Me.cmdRenameList.Size = New System.Drawing.Size(132, 23)
        Me.cmdRenameList.TabIndex = 5
        Me.cmdRenameList.Text = "Rename List"
        Me.cmdRenameList.UseVisualStyleBackColor = True
        '
        'cmdDeleteList
        '
        Me.cmdDeleteList.Location = New System.Drawing.Point(563, 7)
        Me.cmdDeleteList.Name = "cmdDeleteList"
        Me.cmdDeleteList.Size = New System.Drawing.Size(128, 23)
        Me.cmdDeleteList.TabIndex = 4
        Me.cmdDeleteList.Text = "Delete Custom List"
        Me.cmdDeleteList.UseVisualStyleBackColor = True
        '
        'lblSelectACustomList
        '
        Me.lblSelectACustomList.Location = New System.Drawing.Point(6, 7)
        Me.lblSelectACustomList.Name = "lblSelectACustomList"
        Me.lblSelectACustomList.Size = New System.Drawing.Size(265, 23)
        Me.lblSelectACustomList.TabIndex = 2
        Me.lblSelectACustomList.Text = "Select a Custom List"
        Me.lblSelectACustomList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fpsList
        '
        Me.fpsList.AccessibleDescription = ""
        Me.fpsList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fpsList.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        Me.fpsList.Location = New System.Drawing.Point(277, 33)
        Me.fpsList.Name = "fpsList"
        Me.fpsList.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fpsList_Sheet1})
        Me.fpsList.Size = New System.Drawing.Size(414, 365)
        Me.fpsList.TabIndex = 1
        Me.fpsList.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'fpsList_Sheet1
        '
        Me.fpsList_Sheet1.Reset()
        Me.fpsList_Sheet1.SheetName = "Sheet1"
        '
        'ucMyFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbCustomFields)
        Me.Name = "ucMyFields"
        Me.Size = New System.Drawing.Size(705, 430)
        Me.tbCustomFields.ResumeLayout(False)
        Me.tabFields.ResumeLayout(False)
        Me.tabFields.PerformLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLists.ResumeLayout(False)
        CType(Me.fpsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fpsList_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbCustomFields As System.Windows.Forms.TabControl
    Friend WithEvents tabFields As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents fps As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fps_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtCustomFieldsGeneralTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblCustomFieldsGeneric As System.Windows.Forms.Label
    Friend WithEvents tabLists As System.Windows.Forms.TabPage
    Friend WithEvents chkMandatory As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRenameList As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteList As System.Windows.Forms.Button
    Friend WithEvents lblSelectACustomList As System.Windows.Forms.Label
    Friend WithEvents fpsList As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fpsList_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdNewList As System.Windows.Forms.Button
    Friend WithEvents lbLists As System.Windows.Forms.ListBox

End Class
