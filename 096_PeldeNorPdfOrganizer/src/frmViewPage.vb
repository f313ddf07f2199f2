''' <summary>Shows one page image, scrollable; its size is kept in the PdfPageViewer settings.</summary>
Public Class frmViewPage
    Inherits System.Windows.Forms.Form

    Public WithEvents picPage As New PictureBox With {.Location = New Point(0, 0)}
    Private pnlPage As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.DimGray}

    Public Sub New()
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.KeyPreview = True
        pnlPage.Controls.Add(picPage)
        Me.Controls.Add(pnlPage)
    End Sub

    Private Sub frmViewPage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0
        mSettings.objUISettings.ReadUIPdfPageViewer()
        With mSettings.objUISettings
            Me.Size = New Size(Math.Max(300, .PdfPageViewer_Form_Width), Math.Max(300, .PdfPageViewer_Form_Height))
            If .PdfPageViewer_WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Maximized
        End With
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmViewPage.frmViewPage_Load")
    End Sub

    Private Sub frmViewPage_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        With mSettings.objUISettings
            .PdfPageViewer_WindowState = Me.WindowState
            If Me.WindowState = FormWindowState.Normal Then
                .PdfPageViewer_Form_Width = Me.Width
                .PdfPageViewer_Form_Height = Me.Height
            End If
            .SaveUIPdfPageViewer()
        End With
        Err.Clear()
    End Sub

    Private Sub frmViewPage_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
