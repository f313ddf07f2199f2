Imports PeldeNor.FileToPDFHelper

''' <summary>About box: product, version and licence state, with links to the homepage and manual.</summary>
Public Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     lblVersion.Text = "Version " & My.Application.Info.Version.ToString()
30:     subGetLicense(False)
40:     If blnRegistered Then
50:         lblLicense.Text = "Registered to " & strRegisteredEmail
60:     ElseIf blnEval Then
70:         lblLicense.Text = "Trial version: " & intRemainingdays & " day(s) remaining"
80:     Else
90:         lblLicense.Text = "The trial period has ended."
100:    End If
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAbout.Load")
    End Sub

    Private Sub llHomepage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llHomepage.LinkClicked
        ProductUrl()
    End Sub

    Private Sub llHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llHelp.LinkClicked
        OpenHelpPDFFile()
    End Sub

End Class
