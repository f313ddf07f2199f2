''' <summary>About PST to PDF Converter: product, version, bitness and the vendor's pages.</summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form
    Private WithEvents lblProduct As New Label With {.Location = New System.Drawing.Point(12, 12), .Size = New System.Drawing.Size(360, 24), .Font = New System.Drawing.Font("Microsoft Sans Serif", 11, System.Drawing.FontStyle.Bold)}
    Private WithEvents lblVersion As New Label With {.Location = New System.Drawing.Point(12, 42), .Size = New System.Drawing.Size(360, 20)}
    Private WithEvents lnkProduct As New LinkLabel With {.Location = New System.Drawing.Point(12, 70), .Size = New System.Drawing.Size(360, 20), .Text = "Product website"}
    Private WithEvents cmdOK As New Button With {.Location = New System.Drawing.Point(272, 100), .Size = New System.Drawing.Size(100, 28), .Text = "OK", .DialogResult = DialogResult.OK}

    Public Sub New()
        Me.Text = "About " & TOOLBARNAME
        Me.ClientSize = New System.Drawing.Size(384, 140)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Controls.AddRange(New Control() {lblProduct, lblVersion, lnkProduct, cmdOK})
        Me.AcceptButton = cmdOK
    End Sub

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     lblProduct.Text = APP_TITLE
30:     lblVersion.Text = "Version " & fncAppVersion() & " (" & GetBitness() & ")"
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAbout.Load")
    End Sub

    Private Sub lnkProduct_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkProduct.LinkClicked
        Call ProductUrl()
    End Sub
End Class
