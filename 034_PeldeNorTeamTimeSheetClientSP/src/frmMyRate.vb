' Edits the current user's hourly rate, kept on a member entry in the shared global settings
' member list keyed by user name. On load the form shows the stored rate, or 0 if the user has no
' entry. On OK it finds that entry again, or builds a new member, and writes the parsed rate to
' it. The same file also defines cProjectClient, which writes one comma-separated text line per
' list item.
Imports PeldeNor.TeamTimeSheetCommonSP

Public Class frmMyRate
    Dim objMember As cMember

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo ErrorHandler

20:     If objMember Is Nothing Then
30:         If mGlobalVariables.objGlobalSettings.Members.dicList.ContainsKey(strCurrentUserName) Then
40:             objMember = objGlobalSettings.Members.dicList.Item(strCurrentUserName)
50:
            Else
60:             objMember = New cMember
70:             objMember.Name = strCurrentUserName
80:
            End If
90:
        End If

100:    If Not objMember Is Nothing Then
110:        If txtRate.Text = "" Then txtRate.Text = "0"
120:        objMember.Rate = CDbl(txtRate.Text)
130:
        End If

        ' This is set only on a successful parse; an error jumps to the handler and leaves
        ' DialogResult unchanged.
        Me.DialogResult = DialogResult.OK
140:    Me.Hide()

160:    Exit Sub
ErrorHandler:
170:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "MyRate.cmdOK_Click", "")
        Exit Sub
    End Sub

    Private Sub frmMyRate_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error GoTo ErrorHandler

        Me.lblrate.Text = "Enter your own rate for calculating the total cost on your reported items"
        Me.cmdOK.Text = "OK"

        Me.Text = "Rate"

20:     If objGlobalSettings.Members.dicList.ContainsKey(strCurrentUserName) Then
30:         objMember = objGlobalSettings.Members.dicList.Item(strCurrentUserName)
40:         Me.txtRate.Text = objMember.Rate
50:
        Else
60:         Me.txtRate.Text = "0"
70:
        End If
80:     objMember = Nothing

90:     Exit Sub
ErrorHandler:
100:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "MyRate.Form_Load", "")
        Exit Sub
    End Sub

    Private Sub txtRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRate.KeyPress
        ' Filters key presses so the box takes numeric input, which keeps the CDbl conversion in
        ' OK from failing.
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

End Class

Public Class cProjectClient
    Public ListName As String
    Public intColorCode As Integer
    Public StartDate As Date
    Public FinishDate As Date
    Public Rate As Decimal

    Public Function ToText() As String
        Dim strLine As String
        ' Field order is name, color code, start date, finish date, rate; only the name and the
        ' two date strings pass through EncodeValue.
        strLine = EncodeValue(ListName) & "," & intColorCode & "," & _
                EncodeValue(SafeDateStringValue(StartDate)) & "," & _
                 EncodeValue(SafeDateStringValue(FinishDate)) & "," & Rate

        Return strLine
    End Function

End Class
