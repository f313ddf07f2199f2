<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fChooseSharePointList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fChooseSharePointList))
        Dim CBlendItems1 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems()
        Dim CFocalPoints1 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints()
        Me.lblEnterChoose = New System.Windows.Forms.Label()
        Me.tvSites = New System.Windows.Forms.TreeView()
        Me.ilTree = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdConfirm = New System.Windows.Forms.Button()
        Me.lblSelectListOrSite = New System.Windows.Forms.Label()
        Me.cmdRetrieveLists = New System.Windows.Forms.Button()
        Me.PanelTop = New System.Windows.Forms.Panel()
        Me.txtSiteURL = New System.Windows.Forms.ComboBox()
        Me.pb = New AMTWebEditNET.ProgBarPlus()
        Me.cmdNewList = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdNewSite = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.PanelBottom = New System.Windows.Forms.Panel()
        Me.tlpParent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.tmrRetrieve = New System.Windows.Forms.Timer(Me.components)
        Me.PanelTop.SuspendLayout()
        Me.PanelBottom.SuspendLayout()
        Me.tlpParent.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblEnterChoose
        '
        Me.lblEnterChoose.AutoSize = True
        Me.lblEnterChoose.Location = New System.Drawing.Point(3, 9)
        Me.lblEnterChoose.Name = "lblEnterChoose"
        Me.lblEnterChoose.Size = New System.Drawing.Size(214, 13)
        Me.lblEnterChoose.TabIndex = 0
        Me.lblEnterChoose.Text = "Enter or Choose SharePoint site or List URL"
        '
        'tvSites
        '
        Me.tvSites.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tvSites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvSites.FullRowSelect = True
        Me.tvSites.HideSelection = False
        Me.tvSites.ImageKey = "site"
        Me.tvSites.ImageList = Me.ilTree
        Me.tvSites.Location = New System.Drawing.Point(3, 93)
        Me.tvSites.Name = "tvSites"
        Me.tvSites.SelectedImageKey = "selected"
        Me.tvSites.ShowLines = False
        Me.tvSites.Size = New System.Drawing.Size(601, 457)
        Me.tvSites.TabIndex = 5
        '
        'ilTree
        '
        Me.ilTree.ImageStream = CType(resources.GetObject("ilTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTree.TransparentColor = System.Drawing.Color.Transparent
        Me.ilTree.Images.SetKeyName(0, "site")
        Me.ilTree.Images.SetKeyName(1, "selected")
        Me.ilTree.Images.SetKeyName(2, "announcement")
        Me.ilTree.Images.SetKeyName(3, "contact")
        Me.ilTree.Images.SetKeyName(4, "discussion")
        Me.ilTree.Images.SetKeyName(5, "event")
        Me.ilTree.Images.SetKeyName(6, "gantt")
        Me.ilTree.Images.SetKeyName(7, "list")
        Me.ilTree.Images.SetKeyName(8, "issue")
        Me.ilTree.Images.SetKeyName(9, "link")
        Me.ilTree.Images.SetKeyName(10, "survey")
        Me.ilTree.Images.SetKeyName(11, "task")
        Me.ilTree.Images.SetKeyName(12, "NewList")
        Me.ilTree.Images.SetKeyName(13, "NewSite")
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(168, 15)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(160, 30)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdConfirm
        '
        Me.cmdConfirm.Image = CType(resources.GetObject("cmdConfirm.Image"), System.Drawing.Image)
        Me.cmdConfirm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdConfirm.Location = New System.Drawing.Point(2, 15)
        Me.cmdConfirm.Name = "cmdConfirm"
        Me.cmdConfirm.Size = New System.Drawing.Size(160, 30)
        Me.cmdConfirm.TabIndex = 6
        Me.cmdConfirm.Text = "Continue >>"
        Me.cmdConfirm.UseVisualStyleBackColor = True
        '
        'lblSelectListOrSite
        '
        Me.lblSelectListOrSite.AutoSize = True
        Me.lblSelectListOrSite.Location = New System.Drawing.Point(3, 71)
        Me.lblSelectListOrSite.Name = "lblSelectListOrSite"
        Me.lblSelectListOrSite.Size = New System.Drawing.Size(109, 13)
        Me.lblSelectListOrSite.TabIndex = 7
        Me.lblSelectListOrSite.Text = "Select a particular list"
        '
        'cmdRetrieveLists
        '
        Me.cmdRetrieveLists.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdRetrieveLists.ImageKey = "site"
        Me.cmdRetrieveLists.ImageList = Me.ilTree
        Me.cmdRetrieveLists.Location = New System.Drawing.Point(435, 26)
        Me.cmdRetrieveLists.Name = "cmdRetrieveLists"
        Me.cmdRetrieveLists.Size = New System.Drawing.Size(160, 28)
        Me.cmdRetrieveLists.TabIndex = 2
        Me.cmdRetrieveLists.Text = "Retrieve"
        Me.cmdRetrieveLists.UseVisualStyleBackColor = True
        '
        'PanelTop
        '
        Me.PanelTop.Controls.Add(Me.txtSiteURL)
        Me.PanelTop.Controls.Add(Me.pb)
        Me.PanelTop.Controls.Add(Me.cmdNewList)
        Me.PanelTop.Controls.Add(Me.Label1)
        Me.PanelTop.Controls.Add(Me.cmdNewSite)
        Me.PanelTop.Controls.Add(Me.lblEnterChoose)
        Me.PanelTop.Controls.Add(Me.lblSelectListOrSite)
        Me.PanelTop.Controls.Add(Me.cmdRetrieveLists)
        Me.PanelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelTop.Location = New System.Drawing.Point(0, 0)
        Me.PanelTop.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelTop.Name = "PanelTop"
        Me.PanelTop.Size = New System.Drawing.Size(607, 90)
        Me.PanelTop.TabIndex = 9
        '
        'txtSiteURL
        '
        Me.txtSiteURL.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtSiteURL.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.txtSiteURL.FormattingEnabled = True
        Me.txtSiteURL.Location = New System.Drawing.Point(6, 30)
        Me.txtSiteURL.Name = "txtSiteURL"
        Me.txtSiteURL.Size = New System.Drawing.Size(423, 21)
        Me.txtSiteURL.Sorted = True
        Me.txtSiteURL.TabIndex = 1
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
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.BlendLinear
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
        Me.pb.Size = New System.Drawing.Size(607, 6)
        Me.pb.TabIndex = 10
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'cmdNewList
        '
        Me.cmdNewList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNewList.ImageKey = "NewList"
        Me.cmdNewList.ImageList = Me.ilTree
        Me.cmdNewList.Location = New System.Drawing.Point(435, 56)
        Me.cmdNewList.Name = "cmdNewList"
        Me.cmdNewList.Size = New System.Drawing.Size(160, 28)
        Me.cmdNewList.TabIndex = 4
        Me.cmdNewList.Text = "New List..."
        Me.cmdNewList.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(3, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 17)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "(eg. https://mysite.sharepoint.com)"
        '
        'cmdNewSite
        '
        Me.cmdNewSite.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNewSite.ImageKey = "NewSite"
        Me.cmdNewSite.ImageList = Me.ilTree
        Me.cmdNewSite.Location = New System.Drawing.Point(269, 56)
        Me.cmdNewSite.Name = "cmdNewSite"
        Me.cmdNewSite.Size = New System.Drawing.Size(160, 28)
        Me.cmdNewSite.TabIndex = 3
        Me.cmdNewSite.Text = "New Site..."
        Me.cmdNewSite.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(3, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(261, 60)
        Me.lblWarning.TabIndex = 9
        Me.lblWarning.Text = "Enter SharePoint site URL"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblWarning.Visible = False
        '
        'PanelBottom
        '
        Me.PanelBottom.Controls.Add(Me.cmdCancel)
        Me.PanelBottom.Controls.Add(Me.cmdConfirm)
        Me.PanelBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBottom.Location = New System.Drawing.Point(267, 0)
        Me.PanelBottom.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Size = New System.Drawing.Size(340, 60)
        Me.PanelBottom.TabIndex = 10
        '
        'tlpParent
        '
        Me.tlpParent.ColumnCount = 1
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.Controls.Add(Me.tvSites, 0, 1)
        Me.tlpParent.Controls.Add(Me.tlpBottom, 0, 2)
        Me.tlpParent.Controls.Add(Me.PanelTop, 0, 0)
        Me.tlpParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpParent.Location = New System.Drawing.Point(0, 0)
        Me.tlpParent.Name = "tlpParent"
        Me.tlpParent.RowCount = 3
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpParent.Size = New System.Drawing.Size(607, 613)
        Me.tlpParent.TabIndex = 11
        '
        'tlpBottom
        '
        Me.tlpBottom.ColumnCount = 2
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 340.0!))
        Me.tlpBottom.Controls.Add(Me.lblWarning, 0, 0)
        Me.tlpBottom.Controls.Add(Me.PanelBottom, 1, 0)
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBottom.Location = New System.Drawing.Point(0, 553)
        Me.tlpBottom.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.RowCount = 1
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.Size = New System.Drawing.Size(607, 60)
        Me.tlpBottom.TabIndex = 12
        '
        'tmrRetrieve
        '
        Me.tmrRetrieve.Interval = 1000
        '
        'fChooseSharePointList
        '
        Me.AcceptButton = Me.cmdConfirm
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(607, 613)
        Me.Controls.Add(Me.tlpParent)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fChooseSharePointList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose a SharePoint List"
        Me.PanelTop.ResumeLayout(False)
        Me.PanelTop.PerformLayout()
        Me.PanelBottom.ResumeLayout(False)
        Me.tlpParent.ResumeLayout(False)
        Me.tlpBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEnterChoose As System.Windows.Forms.Label
    Friend WithEvents tvSites As System.Windows.Forms.TreeView
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdConfirm As System.Windows.Forms.Button
    Friend WithEvents lblSelectListOrSite As System.Windows.Forms.Label
    Friend WithEvents cmdRetrieveLists As System.Windows.Forms.Button
    Friend WithEvents ilTree As System.Windows.Forms.ImageList
    Friend WithEvents PanelTop As System.Windows.Forms.Panel
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents tlpParent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tmrRetrieve As Timer
    Friend WithEvents lblWarning As Label
    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
    Friend WithEvents txtSiteURL As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdNewList As Button
    Friend WithEvents cmdNewSite As Button
    Friend WithEvents tlpBottom As System.Windows.Forms.TableLayoutPanel
End Class
