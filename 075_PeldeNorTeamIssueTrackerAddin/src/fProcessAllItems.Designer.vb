<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fProcessAllItems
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fProcessAllItems))
        Me.lblNewAutomatic = New System.Windows.Forms.Label()
        Me.lstNew = New System.Windows.Forms.ListBox()
        Me.cmdProceed = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblNew2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optNothing = New System.Windows.Forms.RadioButton()
        Me.optNew = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNewAutomatic
        '
        Me.lblNewAutomatic.Location = New System.Drawing.Point(9, 9)
        Me.lblNewAutomatic.Name = "lblNewAutomatic"
        Me.lblNewAutomatic.Size = New System.Drawing.Size(681, 13)
        Me.lblNewAutomatic.TabIndex = 0
        Me.lblNewAutomatic.Text = "You have added new Outlook folders for automatic raising of tickets: "
        '
        'lstNew
        '
        Me.lstNew.FormattingEnabled = True
        Me.lstNew.Location = New System.Drawing.Point(12, 25)
        Me.lstNew.Name = "lstNew"
        Me.lstNew.Size = New System.Drawing.Size(541, 95)
        Me.lstNew.TabIndex = 1
        '
        'cmdProceed
        '
        Me.cmdProceed.Location = New System.Drawing.Point(569, 25)
        Me.cmdProceed.Name = "cmdProceed"
        Me.cmdProceed.Size = New System.Drawing.Size(121, 30)
        Me.cmdProceed.TabIndex = 2
        Me.cmdProceed.Text = "Proceed"
        Me.cmdProceed.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(569, 57)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(121, 30)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblNew2
        '
        Me.lblNew2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNew2.Location = New System.Drawing.Point(12, 133)
        Me.lblNew2.Name = "lblNew2"
        Me.lblNew2.Size = New System.Drawing.Size(678, 14)
        Me.lblNew2.TabIndex = 4
        Me.lblNew2.Text = "What do you want to do with the existing mail items in the above folders?"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optNothing)
        Me.Panel1.Controls.Add(Me.optNew)
        Me.Panel1.Location = New System.Drawing.Point(15, 150)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(675, 62)
        Me.Panel1.TabIndex = 5
        '
        'optNothing
        '
        Me.optNothing.Checked = True
        Me.optNothing.Location = New System.Drawing.Point(14, 31)
        Me.optNothing.Name = "optNothing"
        Me.optNothing.Size = New System.Drawing.Size(658, 22)
        Me.optNothing.TabIndex = 1
        Me.optNothing.TabStop = True
        Me.optNothing.Text = "Do Nothing"
        Me.optNothing.UseVisualStyleBackColor = True
        '
        'optNew
        '
        Me.optNew.Location = New System.Drawing.Point(14, 3)
        Me.optNew.Name = "optNew"
        Me.optNew.Size = New System.Drawing.Size(658, 22)
        Me.optNew.TabIndex = 0
        Me.optNew.Text = "Raise or Update Tickets from the existing Outlook mail items to SharePoint"
        Me.optNew.UseVisualStyleBackColor = True
        '
        'fProcessAllItems
        '
        Me.AcceptButton = Me.cmdProceed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(702, 221)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblNew2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdProceed)
        Me.Controls.Add(Me.lstNew)
        Me.Controls.Add(Me.lblNewAutomatic)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fProcessAllItems"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "What do you want to do?"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNewAutomatic As System.Windows.Forms.Label
    Friend WithEvents lstNew As System.Windows.Forms.ListBox
    Friend WithEvents cmdProceed As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblNew2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optNothing As System.Windows.Forms.RadioButton
    Friend WithEvents optNew As System.Windows.Forms.RadioButton
End Class
