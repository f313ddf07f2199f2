<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPredefinedViews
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPredefinedViews))
        Me.ilReports = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.lstViews = New System.Windows.Forms.ListView()
        Me.ViewName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'ilReports
        '
        Me.ilReports.ImageStream = CType(resources.GetObject("ilReports.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilReports.TransparentColor = System.Drawing.Color.Transparent
        Me.ilReports.Images.SetKeyName(0, "folder")
        Me.ilReports.Images.SetKeyName(1, "report")
        Me.ilReports.Images.SetKeyName(2, "userFolder")
        Me.ilReports.Images.SetKeyName(3, "userReport")
        Me.ilReports.Images.SetKeyName(4, "Grid")
        Me.ilReports.Images.SetKeyName(5, "Chart")
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(418, 43)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(125, 26)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(418, 11)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(125, 26)
        Me.cmdLoad.TabIndex = 5
        Me.cmdLoad.Text = "L&oad"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'lstViews
        '
        Me.lstViews.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstViews.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ViewName})
        Me.lstViews.FullRowSelect = True
        Me.lstViews.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstViews.Location = New System.Drawing.Point(12, 12)
        Me.lstViews.Name = "lstViews"
        Me.lstViews.Size = New System.Drawing.Size(400, 403)
        Me.lstViews.SmallImageList = Me.ilReports
        Me.lstViews.TabIndex = 9
        Me.lstViews.UseCompatibleStateImageBehavior = False
        Me.lstViews.View = System.Windows.Forms.View.Details
        '
        'ViewName
        '
        Me.ViewName.Text = "Select a pre-defined view to load"
        Me.ViewName.Width = 366
        '
        'frmPredefinedViews
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 427)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstViews)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdLoad)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPredefinedViews"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pre-defined Views"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
    Friend WithEvents ilReports As System.Windows.Forms.ImageList
    Friend WithEvents lstViews As System.Windows.Forms.ListView
    Friend WithEvents ViewName As System.Windows.Forms.ColumnHeader
End Class
