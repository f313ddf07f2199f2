Imports PeldeNor.PelviVanHelper

''' <summary>
''' A KB article as the add-in reads it from its Outlook post (IPM.POST.TKB.KB): ID, subject,
''' category, type and body.
''' </summary>
Public Class cKB
    Public ID As Integer = 0
    Public Subject As String = ""
    Public ProblemCategory As String = ""
    Public ProblemType As String = ""
    Public HTMLBody As String = ""
    Public Body As String = ""

    Public Sub FromPostItem(ByVal ouiPostItem As Object)
10:     On Error GoTo L0
20:     Dim objFields As Object = ouiPostItem.UserProperties
30:     ID = CInt(fnz(funcGetUserDefinedFieldValue(objFields, KB_ID, VariantType.String, ""), VariantType.Integer))
40:     Subject = CStr(fnz(ouiPostItem.Subject, VariantType.Char))
50:     ProblemCategory = CStr(funcGetUserDefinedFieldValue(objFields, "KB.ProblemCategory", VariantType.String, ""))
60:     ProblemType = CStr(funcGetUserDefinedFieldValue(objFields, "KB.ProblemType", VariantType.String, ""))
70:     HTMLBody = CStr(fnz(ouiPostItem.HTMLBody, VariantType.Char))
80:     Body = CStr(fnz(ouiPostItem.Body, VariantType.Char))
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "cKB.FromPostItem", "")
    End Sub
End Class

''' <summary>
''' Asks before a KB article gets a new ID from the team's counter: shows the current ID; OK
''' gives NewID (nonzero: the caller then draws the next ID from the database).
''' </summary>
Public Class frmNewKBId
    Inherits Form

    Public txtCurrentID As New TextBox With {.ReadOnly = True, .Width = 120, .Left = 150, .Top = 16}
    Private lblCurrent As New Label With {.Text = "Current KB ID:", .Left = 12, .Top = 19, .AutoSize = True}
    Private lblInfo As New Label With {.Text = "The article gets the next ID of the team's KB counter.", .Left = 12, .Top = 50, .Width = 300}
    Private WithEvents cmdOK As New Button With {.Text = "Assign new ID", .Left = 90, .Top = 80, .Width = 110}
    Private cmdCancel As New Button With {.Text = "Cancel", .Left = 210, .Top = 80, .Width = 80, .DialogResult = DialogResult.Cancel}

    Public NewID As Integer = 0

    Public Sub New()
        Text = "New KB ID"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(320, 120)
        Controls.AddRange({lblCurrent, txtCurrentID, lblInfo, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        NewID = CInt(fnz(txtCurrentID.Text, VariantType.Integer)) + 1
        DialogResult = DialogResult.OK
    End Sub
End Class

''' <summary>The add-in's About box: version, product and copyright of the add-in.</summary>
Public Class fAbout
    Inherits Form

    Public lblInfo As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Private cmdOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "About " & PRODUCTNAME
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(340, 140)
        Controls.Add(lblInfo)
        Controls.Add(cmdOK)
        AcceptButton = cmdOK
        lblInfo.Text = PRODUCTNAME & vbCrLf & String.Format("Version {0}", My.Application.Info.Version.ToString) & vbCrLf & My.Application.Info.Copyright
    End Sub
End Class
