Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpenTicketID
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
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpenTicketID))
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblEnterTicketID = New System.Windows.Forms.Label()
        Me.cmbLists = New System.Windows.Forms.ComboBox()
        Me.lblSharePointList = New System.Windows.Forms.Label()
        Me.tbID = New System.Windows.Forms.TextBox()
        Me.lblTicketID = New System.Windows.Forms.Label()
        Me.chkShowTicketInBrowser = New System.Windows.Forms.CheckBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOpen
        '
        Me.cmdOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmdOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOpen.ImageKey = "(none)"
        Me.cmdOpen.Location = New System.Drawing.Point(174, 127)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(145, 28)
        Me.cmdOpen.TabIndex = 4
        Me.cmdOpen.Text = "Open"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.ImageKey = "(none)"
        Me.cmdCancel.Location = New System.Drawing.Point(325, 127)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(145, 28)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblEnterTicketID
        '
        Me.lblEnterTicketID.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblEnterTicketID.Location = New System.Drawing.Point(50, 9)
        Me.lblEnterTicketID.Name = "lblEnterTicketID"
        Me.lblEnterTicketID.Size = New System.Drawing.Size(420, 27)
        Me.lblEnterTicketID.TabIndex = 78
        Me.lblEnterTicketID.Text = "Enter KB ID"
        Me.lblEnterTicketID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbLists
        '
        Me.cmbLists.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbLists.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLists.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbLists.FormattingEnabled = True
        Me.cmbLists.Location = New System.Drawing.Point(146, 48)
        Me.cmbLists.Name = "cmbLists"
        Me.cmbLists.Size = New System.Drawing.Size(324, 21)
        Me.cmbLists.TabIndex = 1
        '
        'lblSharePointList
        '
        Me.lblSharePointList.Location = New System.Drawing.Point(12, 48)
        Me.lblSharePointList.Name = "lblSharePointList"
        Me.lblSharePointList.Size = New System.Drawing.Size(128, 18)
        Me.lblSharePointList.TabIndex = 81
        Me.lblSharePointList.Text = "SharePoint List"
        Me.lblSharePointList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbID
        '
        Me.tbID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbID.Location = New System.Drawing.Point(146, 79)
        Me.tbID.Name = "tbID"
        Me.tbID.Size = New System.Drawing.Size(324, 20)
        Me.tbID.TabIndex = 0
        '
        'lblTicketID
        '
        Me.lblTicketID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTicketID.Location = New System.Drawing.Point(15, 79)
        Me.lblTicketID.Name = "lblTicketID"
        Me.lblTicketID.Size = New System.Drawing.Size(125, 18)
        Me.lblTicketID.TabIndex = 83
        Me.lblTicketID.Text = "KB ID"
        Me.lblTicketID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkShowTicketInBrowser
        '
        Me.chkShowTicketInBrowser.AutoSize = True
        Me.chkShowTicketInBrowser.Location = New System.Drawing.Point(146, 105)
        Me.chkShowTicketInBrowser.Name = "chkShowTicketInBrowser"
        Me.chkShowTicketInBrowser.Size = New System.Drawing.Size(148, 17)
        Me.chkShowTicketInBrowser.TabIndex = 3
        Me.chkShowTicketInBrowser.Text = "Show KB in Web Browser"
        Me.chkShowTicketInBrowser.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(12, 164)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(458, 18)
        Me.lblWarning.TabIndex = 85
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 86
        Me.PictureBox1.TabStop = False
        '
        'frmOpenTicketID
        '
        Me.AcceptButton = Me.cmdOpen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(482, 191)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.chkShowTicketInBrowser)
        Me.Controls.Add(Me.tbID)
        Me.Controls.Add(Me.lblTicketID)
        Me.Controls.Add(Me.cmbLists)
        Me.Controls.Add(Me.lblSharePointList)
        Me.Controls.Add(Me.lblEnterTicketID)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpenTicketID"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enter KB ID"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblEnterTicketID As System.Windows.Forms.Label
    Friend WithEvents cmbLists As System.Windows.Forms.ComboBox
    Friend WithEvents lblSharePointList As System.Windows.Forms.Label
    Friend WithEvents tbID As System.Windows.Forms.TextBox
    Friend WithEvents lblTicketID As System.Windows.Forms.Label
    Friend WithEvents chkShowTicketInBrowser As System.Windows.Forms.CheckBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
