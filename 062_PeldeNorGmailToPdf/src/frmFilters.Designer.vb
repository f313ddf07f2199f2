<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmFilters
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbKeywords = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbIn = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbFrom = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbTo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbTimeValue = New System.Windows.Forms.ComboBox()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.dtStart = New System.Windows.Forms.DateTimePicker()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.dtEnd = New System.Windows.Forms.DateTimePicker()
        Me.cmdClearAll = New System.Windows.Forms.Button()
        Me.cbRemoveFilter = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.SetBounds(12, 15, 90, 20) : Me.Label1.Text = "Keywords:"
        Me.tbKeywords.SetBounds(108, 12, 300, 20)
        Me.Label2.SetBounds(12, 43, 90, 20) : Me.Label2.Text = "Search in:"
        Me.cmbIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIn.SetBounds(108, 40, 300, 21)
        Me.Label3.SetBounds(12, 71, 90, 20) : Me.Label3.Text = "From:"
        Me.tbFrom.SetBounds(108, 68, 300, 20)
        Me.Label4.SetBounds(12, 99, 90, 20) : Me.Label4.Text = "To:"
        Me.tbTo.SetBounds(108, 96, 300, 20)
        Me.Label5.SetBounds(12, 127, 90, 20) : Me.Label5.Text = "Received:"
        Me.cmbTimeValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimeValue.SetBounds(108, 124, 300, 21)
        Me.lblStart.SetBounds(12, 155, 90, 20) : Me.lblStart.Text = "Start:"
        Me.dtStart.SetBounds(108, 152, 300, 20)
        Me.lblEnd.SetBounds(12, 183, 90, 20) : Me.lblEnd.Text = "End:"
        Me.dtEnd.SetBounds(108, 180, 300, 20)
        Me.cmdClearAll.SetBounds(108, 214, 96, 26) : Me.cmdClearAll.Text = "Clear All"
        Me.cbRemoveFilter.SetBounds(210, 214, 96, 26) : Me.cbRemoveFilter.Text = "Remove Filter"
        Me.cmdOK.SetBounds(312, 214, 96, 26) : Me.cmdOK.Text = "OK"
        Me.AcceptButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(422, 252)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.tbKeywords, Me.Label2, Me.cmbIn, Me.Label3, Me.tbFrom, Me.Label4, Me.tbTo, Me.Label5, Me.cmbTimeValue, Me.lblStart, Me.dtStart, Me.lblEnd, Me.dtEnd, Me.cmdClearAll, Me.cbRemoveFilter, Me.cmdOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFilters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Filter Emails"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbKeywords As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbIn As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbTo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbTimeValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents dtStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents dtEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdClearAll As System.Windows.Forms.Button
    Friend WithEvents cbRemoveFilter As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
