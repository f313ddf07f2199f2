<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportCallerFromSP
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportCallerFromSP))
        Dim CBlendItems1 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems
        Dim CFocalPoints1 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints
        Me.lv = New System.Windows.Forms.ListView
        Me.colID = New System.Windows.Forms.ColumnHeader
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.colEmail = New System.Windows.Forms.ColumnHeader
        Me.colCompany = New System.Windows.Forms.ColumnHeader
        Me.colMobile = New System.Windows.Forms.ColumnHeader
        Me.colPhone = New System.Windows.Forms.ColumnHeader
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdConfirm = New System.Windows.Forms.Button
        Me.lblChooseUsersFromSharePointToImport = New System.Windows.Forms.Label
        Me.timerLoadSP = New System.Windows.Forms.Timer(Me.components)
        Me.pb = New AMTWebEditNET.ProgBarPlus
        Me.lblWarning = New System.Windows.Forms.Label
        Me.lblKeywords = New System.Windows.Forms.Label
        Me.cbSearch = New System.Windows.Forms.Button
        Me.tbKeywords = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colID, Me.colName, Me.colEmail, Me.colCompany, Me.colMobile, Me.colPhone})
        Me.lv.FullRowSelect = True
        Me.lv.Location = New System.Drawing.Point(12, 64)
        Me.lv.MultiSelect = False
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(685, 433)
        Me.lv.SmallImageList = Me.il
        Me.lv.TabIndex = 13
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'colID
        '
        Me.colID.Text = "ID"
        Me.colID.Width = 50
        '
        'colName
        '
        Me.colName.Text = "Full Name"
        Me.colName.Width = 149
        '
        'colEmail
        '
        Me.colEmail.Text = "Email Address"
        Me.colEmail.Width = 138
        '
        'colCompany
        '
        Me.colCompany.Text = "Company"
        Me.colCompany.Width = 110
        '
        'colMobile
        '
        Me.colMobile.Text = "Mobile"
        Me.colMobile.Width = 111
        '
        'colPhone
        '
        Me.colPhone.Text = "Phone"
        Me.colPhone.Width = 101
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "caller")
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(703, 100)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(145, 30)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdConfirm
        '
        Me.cmdConfirm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdConfirm.Location = New System.Drawing.Point(703, 64)
        Me.cmdConfirm.Name = "cmdConfirm"
        Me.cmdConfirm.Size = New System.Drawing.Size(145, 30)
        Me.cmdConfirm.TabIndex = 11
        Me.cmdConfirm.Text = "Confirm >>"
        Me.cmdConfirm.UseVisualStyleBackColor = True
        '
        'lblChooseUsersFromSharePointToImport
        '
        Me.lblChooseUsersFromSharePointToImport.Location = New System.Drawing.Point(12, 40)
        Me.lblChooseUsersFromSharePointToImport.Name = "lblChooseUsersFromSharePointToImport"
        Me.lblChooseUsersFromSharePointToImport.Size = New System.Drawing.Size(685, 21)
        Me.lblChooseUsersFromSharePointToImport.TabIndex = 10
        Me.lblChooseUsersFromSharePointToImport.Text = "Choose caller from SharePoint Contacts List"
        Me.lblChooseUsersFromSharePointToImport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'timerLoadSP
        '
        Me.timerLoadSP.Interval = 5
        '
        'pb
        '
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems1
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.ColorBlend
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.Solid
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
        Me.pb.Size = New System.Drawing.Size(854, 6)
        Me.pb.TabIndex = 14
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(463, 14)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(362, 18)
        Me.lblWarning.TabIndex = 23
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKeywords
        '
        Me.lblKeywords.Location = New System.Drawing.Point(4, 9)
        Me.lblKeywords.Name = "lblKeywords"
        Me.lblKeywords.Size = New System.Drawing.Size(148, 25)
        Me.lblKeywords.TabIndex = 20
        Me.lblKeywords.Text = "Enter Keywords"
        Me.lblKeywords.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSearch
        '
        Me.cbSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbSearch.ImageKey = "search"
        Me.cbSearch.ImageList = Me.il
        Me.cbSearch.Location = New System.Drawing.Point(333, 9)
        Me.cbSearch.Name = "cbSearch"
        Me.cbSearch.Size = New System.Drawing.Size(125, 25)
        Me.cbSearch.TabIndex = 22
        Me.cbSearch.Text = "Search"
        Me.cbSearch.UseVisualStyleBackColor = False
        '
        'tbKeywords
        '
        Me.tbKeywords.Location = New System.Drawing.Point(158, 12)
        Me.tbKeywords.Name = "tbKeywords"
        Me.tbKeywords.Size = New System.Drawing.Size(169, 20)
        Me.tbKeywords.TabIndex = 21
        '
        'frmImportCallerFromSP
        '
        Me.AcceptButton = Me.cmdConfirm
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(854, 510)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.lblKeywords)
        Me.Controls.Add(Me.cbSearch)
        Me.Controls.Add(Me.tbKeywords)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdConfirm)
        Me.Controls.Add(Me.lblChooseUsersFromSharePointToImport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportCallerFromSP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose Caller from SharePoint Contacts list"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents colID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colEmail As System.Windows.Forms.ColumnHeader
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdConfirm As System.Windows.Forms.Button
    Friend WithEvents lblChooseUsersFromSharePointToImport As System.Windows.Forms.Label
    Friend WithEvents timerLoadSP As System.Windows.Forms.Timer
    Friend WithEvents colCompany As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMobile As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPhone As System.Windows.Forms.ColumnHeader
    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lblKeywords As System.Windows.Forms.Label
    Friend WithEvents cbSearch As System.Windows.Forms.Button
    Friend WithEvents tbKeywords As System.Windows.Forms.TextBox
End Class
