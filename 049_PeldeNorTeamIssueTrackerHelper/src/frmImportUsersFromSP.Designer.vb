<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportUsersFromSP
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportUsersFromSP))
        Dim CBlendItems1 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems()
        Dim CFocalPoints1 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdConfirm = New System.Windows.Forms.Button()
        Me.lblChooseUsersFromSharePointToImport = New System.Windows.Forms.Label()
        Me.lv = New System.Windows.Forms.ListView()
        Me.colID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colTitle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMobilePhone = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colEMail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDepartment = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colIsSiteAdmin = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.timerLoadSP = New System.Windows.Forms.Timer(Me.components)
        Me.pb = New AMTWebEditNET.ProgBarPlus()
        Me.lblKeywords = New System.Windows.Forms.Label()
        Me.cbSearch = New System.Windows.Forms.Button()
        Me.tbKeywords = New System.Windows.Forms.TextBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(744, 99)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(141, 30)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdConfirm
        '
        Me.cmdConfirm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdConfirm.Location = New System.Drawing.Point(744, 63)
        Me.cmdConfirm.Name = "cmdConfirm"
        Me.cmdConfirm.Size = New System.Drawing.Size(141, 30)
        Me.cmdConfirm.TabIndex = 6
        Me.cmdConfirm.Text = "Confirm >>"
        Me.cmdConfirm.UseVisualStyleBackColor = True
        '
        'lblChooseUsersFromSharePointToImport
        '
        Me.lblChooseUsersFromSharePointToImport.Location = New System.Drawing.Point(12, 39)
        Me.lblChooseUsersFromSharePointToImport.Name = "lblChooseUsersFromSharePointToImport"
        Me.lblChooseUsersFromSharePointToImport.Size = New System.Drawing.Size(640, 21)
        Me.lblChooseUsersFromSharePointToImport.TabIndex = 4
        Me.lblChooseUsersFromSharePointToImport.Text = "Choose users from SharePoint to import"
        Me.lblChooseUsersFromSharePointToImport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lv
        '
        Me.lv.CheckBoxes = True
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colID, Me.colTitle, Me.colName, Me.colMobilePhone, Me.colEMail, Me.colDepartment, Me.colIsSiteAdmin})
        Me.lv.FullRowSelect = True
        Me.lv.Location = New System.Drawing.Point(12, 63)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(726, 434)
        Me.lv.SmallImageList = Me.il
        Me.lv.TabIndex = 8
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'colID
        '
        Me.colID.Text = "ID"
        Me.colID.Width = 50
        '
        'colTitle
        '
        Me.colTitle.Text = "Name"
        Me.colTitle.Width = 140
        '
        'colName
        '
        Me.colName.Text = "Login"
        Me.colName.Width = 115
        '
        'colMobilePhone
        '
        Me.colMobilePhone.Text = "Mobile"
        Me.colMobilePhone.Width = 94
        '
        'colEMail
        '
        Me.colEMail.Text = "Email"
        Me.colEMail.Width = 126
        '
        'colDepartment
        '
        Me.colDepartment.Text = "Department"
        Me.colDepartment.Width = 110
        '
        'colIsSiteAdmin
        '
        Me.colIsSiteAdmin.Text = "Site Admin"
        Me.colIsSiteAdmin.Width = 72
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "technician")
        Me.il.Images.SetKeyName(1, "caller")
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.Location = New System.Drawing.Point(668, 44)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkSelectAll.TabIndex = 9
        Me.chkSelectAll.Text = "Select All"
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'timerLoadSP
        '
        '
        'pb
        '
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems1.iPoint = New Single() {0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems1
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.Texture
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.Cylon
        Me.pb.BorderWidth = CType(1, Short)
        Me.pb.Corners.All = CType(0, Short)
        Me.pb.Corners.LowerLeft = CType(0, Short)
        Me.pb.Corners.LowerRight = CType(0, Short)
        Me.pb.Corners.UpperLeft = CType(0, Short)
        Me.pb.Corners.UpperRight = CType(0, Short)
        Me.pb.CylonInterval = CType(2, Short)
        Me.pb.CylonMove = 3.0!
        Me.pb.CylonRun = True
        Me.pb.Dock = System.Windows.Forms.DockStyle.Top
        CFocalPoints1.CenterPoint = CType(resources.GetObject("CFocalPoints1.CenterPoint"), System.Drawing.PointF)
        CFocalPoints1.FocusScales = CType(resources.GetObject("CFocalPoints1.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints1
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Name = "pb"
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.Size = New System.Drawing.Size(891, 6)
        Me.pb.TabIndex = 15
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'lblKeywords
        '
        Me.lblKeywords.Location = New System.Drawing.Point(0, 5)
        Me.lblKeywords.Name = "lblKeywords"
        Me.lblKeywords.Size = New System.Drawing.Size(153, 34)
        Me.lblKeywords.TabIndex = 16
        Me.lblKeywords.Text = "Enter Keywords"
        Me.lblKeywords.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSearch
        '
        Me.cbSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbSearch.ImageKey = "search"
        Me.cbSearch.ImageList = Me.il
        Me.cbSearch.Location = New System.Drawing.Point(360, 13)
        Me.cbSearch.Name = "cbSearch"
        Me.cbSearch.Size = New System.Drawing.Size(132, 25)
        Me.cbSearch.TabIndex = 18
        Me.cbSearch.Text = "Search"
        Me.cbSearch.UseVisualStyleBackColor = False
        '
        'tbKeywords
        '
        Me.tbKeywords.Location = New System.Drawing.Point(159, 16)
        Me.tbKeywords.Name = "tbKeywords"
        Me.tbKeywords.Size = New System.Drawing.Size(195, 20)
        Me.tbKeywords.TabIndex = 17
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(498, 16)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(368, 18)
        Me.lblWarning.TabIndex = 19
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmImportUsersFromSP
        '
        Me.AcceptButton = Me.cmdConfirm
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(891, 509)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.lblKeywords)
        Me.Controls.Add(Me.cbSearch)
        Me.Controls.Add(Me.tbKeywords)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.chkSelectAll)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdConfirm)
        Me.Controls.Add(Me.lblChooseUsersFromSharePointToImport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportUsersFromSP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import from SharePoint"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdConfirm As System.Windows.Forms.Button
    Friend WithEvents lblChooseUsersFromSharePointToImport As System.Windows.Forms.Label
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents colID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMobilePhone As System.Windows.Forms.ColumnHeader
    Friend WithEvents colEMail As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDepartment As System.Windows.Forms.ColumnHeader
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents colIsSiteAdmin As System.Windows.Forms.ColumnHeader
    Friend WithEvents timerLoadSP As System.Windows.Forms.Timer
    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
    Friend WithEvents lblKeywords As System.Windows.Forms.Label
    Friend WithEvents cbSearch As System.Windows.Forms.Button
    Friend WithEvents tbKeywords As System.Windows.Forms.TextBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
End Class
