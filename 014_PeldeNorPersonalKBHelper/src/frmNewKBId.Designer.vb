<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewKBId
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewKBId))
        Me.txtCurrentID = New System.Windows.Forms.TextBox()
        Me.lblCurrentCaseNumber = New System.Windows.Forms.Label()
        Me.txtNewNumber = New System.Windows.Forms.TextBox()
        Me.lblNewCaseNumber = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdNewNumber = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtCurrentID
        '
        Me.txtCurrentID.Location = New System.Drawing.Point(134, 21)
        Me.txtCurrentID.Name = "txtCurrentID"
        Me.txtCurrentID.ReadOnly = True
        Me.txtCurrentID.Size = New System.Drawing.Size(259, 20)
        Me.txtCurrentID.TabIndex = 3
        '
        'lblCurrentCaseNumber
        '
        Me.lblCurrentCaseNumber.Location = New System.Drawing.Point(3, 20)
        Me.lblCurrentCaseNumber.Name = "lblCurrentCaseNumber"
        Me.lblCurrentCaseNumber.Size = New System.Drawing.Size(125, 17)
        Me.lblCurrentCaseNumber.TabIndex = 2
        Me.lblCurrentCaseNumber.Text = "Current KB ID"
        Me.lblCurrentCaseNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNewNumber
        '
        Me.txtNewNumber.BackColor = System.Drawing.Color.AliceBlue
        Me.txtNewNumber.Location = New System.Drawing.Point(134, 47)
        Me.txtNewNumber.Name = "txtNewNumber"
        Me.txtNewNumber.ReadOnly = True
        Me.txtNewNumber.Size = New System.Drawing.Size(259, 20)
        Me.txtNewNumber.TabIndex = 5
        '
        'lblNewCaseNumber
        '
        Me.lblNewCaseNumber.Location = New System.Drawing.Point(3, 46)
        Me.lblNewCaseNumber.Name = "lblNewCaseNumber"
        Me.lblNewCaseNumber.Size = New System.Drawing.Size(125, 17)
        Me.lblNewCaseNumber.TabIndex = 4
        Me.lblNewCaseNumber.Text = "New KB ID"
        Me.lblNewCaseNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(281, 145)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(112, 25)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
        Me.cmdAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAdd.Location = New System.Drawing.Point(280, 114)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(112, 25)
        Me.cmdAdd.TabIndex = 14
        Me.cmdAdd.Text = "Confirm"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdNewNumber
        '
        Me.cmdNewNumber.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNewNumber.Location = New System.Drawing.Point(134, 73)
        Me.cmdNewNumber.Name = "cmdNewNumber"
        Me.cmdNewNumber.Size = New System.Drawing.Size(259, 25)
        Me.cmdNewNumber.TabIndex = 16
        Me.cmdNewNumber.Text = "Assign New ID"
        Me.cmdNewNumber.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(12, 118)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(262, 52)
        Me.lblWarning.TabIndex = 17
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmNewKBId
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 182)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cmdNewNumber)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.txtNewNumber)
        Me.Controls.Add(Me.lblNewCaseNumber)
        Me.Controls.Add(Me.txtCurrentID)
        Me.Controls.Add(Me.lblCurrentCaseNumber)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewKBId"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change ID Number"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents txtCurrentID As System.Windows.Forms.TextBox
    Public WithEvents lblCurrentCaseNumber As System.Windows.Forms.Label
    Public WithEvents txtNewNumber As System.Windows.Forms.TextBox
    Public WithEvents lblNewCaseNumber As System.Windows.Forms.Label
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents cmdNewNumber As System.Windows.Forms.Button
    Public WithEvents lblWarning As System.Windows.Forms.Label
End Class
