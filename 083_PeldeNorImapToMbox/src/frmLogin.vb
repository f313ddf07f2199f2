''' <summary>
''' Collects IMAP login details, lets the user pick, add or delete stored accounts, and closes with
''' OK once server, user name and password are all non-blank. Accounts live in
''' objGlobalSettings.Accounts, keyed by "server (user)". Choosing a key in the combo box copies
''' that account into the fields, and the unmatched "New" entry resets them. Loading the form fills
''' the combo and picks the first entry, which in turn drives the field fill. Each handler reports
''' errors to subGlobalErrorHandler with the failing label number.
''' </summary>
Public Class frmLogin
    ''' <summary>
    ''' Builds a cAccount from the trimmed fields, lower-casing only the server, so server "ABC" and
    ''' user "u1" give the key "abc (u1)". With Remember checked, the account is added or updated,
    ''' and its key goes into strJustAddedImapAccount only when AddUpdate returns True. With it
    ''' unchecked, any stored copy is deleted and SaveAccounts gets an empty key.
    ''' </summary>
    Private Sub cmdLogin_Click(sender As System.Object, e As System.EventArgs) Handles cmdLogin.Click
10:     On Error GoTo Err_Handler

20:     If Trim(tbServer.Text) <> vbNullString And Trim(tbUserName.Text) <> vbNullString And Trim(tbPassword.Text) <> vbNullString Then

30:         Dim strAccountKey As String = ""

40:         Dim objAccount As New cAccount
50:         objAccount.Server = LCase(Trim(tbServer.Text))
60:         objAccount.UserName = Trim(tbUserName.Text)
70:         objAccount.Password = Trim(tbPassword.Text)
80:         objAccount.Remember = chkRember.Checked
90:         objAccount.Port = fNZ(Trim(tbPort.Text), VariantType.Integer)

100:        strAccountKey = objAccount.Server & " (" & objAccount.UserName & ")"

110:        If chkRember.Checked Then
120:            If objGlobalSettings.Accounts.AddUpdate(objAccount) Then
130:                strJustAddedImapAccount = strAccountKey
140:            End If
150:        Else
160:            objGlobalSettings.Accounts.Remove(strAccountKey)
170:            strAccountKey = ""
180:        End If

190:        objGlobalSettings.SaveAccounts(strAccountKey)

200:        Me.DialogResult = Windows.Forms.DialogResult.OK
210:    End If

220:    lblWarning.Text = "Please fill all the required fields"
230:    Exit Sub
' Erl returns the numeric label of the failing statement, which is why the body carries line
' labels.
Err_Handler:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.cmdLogin_Click")
    End Sub

    Private Sub cbCancel_Click(sender As System.Object, e As System.EventArgs) Handles cbCancel.Click
        ' Abort, not Cancel, is the result that tells the caller no login was made.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' The most recent account is preselected only while no IMAP connectors exist yet; otherwise
    ''' "New" is chosen.
    ''' </summary>
    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo Err_Handler
        ' Cleared on every load so a key left from an earlier showing is not read as a new
        ' addition.
        strJustAddedImapAccount = ""

20:     objGlobalSettings.Accounts.ToComboBox(cmbAccounts)

30:     If objImapConnectors.Count = 0 Then
40:         If objGlobalSettings.Accounts.dicList.ContainsKey(objGlobalSettings.RecentAccount) Then
50:             cmbAccounts.SelectedItem = objGlobalSettings.RecentAccount
60:         Else
70:             cmbAccounts.SelectedItem = "New"
80:         End If
90:     Else
100:        cmbAccounts.SelectedItem = "New"
110:    End If

120:    Exit Sub
Err_Handler:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.frmLogin_Load")
    End Sub

    Private Sub cmbAccounts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAccounts.SelectedIndexChanged
10:     On Error GoTo Err_Handler

20:     Dim strKey As String = ""

30:     strKey = cmbAccounts.SelectedItem
40:     If strKey <> vbNullString Then
50:         Dim objAccount As New cAccount

60:         If objGlobalSettings.Accounts.dicList.ContainsKey(strKey) Then
70:             objAccount = objGlobalSettings.Accounts.dicList(strKey)
80:             tbServer.Text = objAccount.Server
90:             tbUserName.Text = objAccount.UserName
100:            tbPassword.Text = objAccount.Password
110:            tbPort.Text = objAccount.Port
                ' A stored port of 0 is shown as 993, the standard IMAP-over-TLS port.
                If objAccount.Port = 0 Then
                    tbPort.Text = "993"
                End If
120:            chkRember.Checked = objAccount.Remember
130:        Else
140:            tbServer.Text = ""
150:            tbUserName.Text = ""
160:            tbPassword.Text = ""
                ' Any key absent from the dictionary, including "New", clears the fields and
                ' defaults to port 993 with Remember on.
                tbPort.Text = "993"
170:            chkRember.Checked = True
180:        End If
190:    End If

200:    Exit Sub
Err_Handler:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.cmbAccounts_SelectedIndexChanged")
    End Sub

    ''' <summary>
    ''' The combo entry is dropped only when the collection confirms the removal. Reselecting "New"
    ''' then clears the fields through the selection handler, and "New" itself is never removed.
    ''' </summary>
    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
10:     On Error GoTo Err_Handler

20:     If cmbAccounts.SelectedItem <> "New" Then
30:         If objGlobalSettings.Accounts.Remove(cmbAccounts.SelectedItem) Then
40:             cmbAccounts.Items.Remove(cmbAccounts.SelectedItem)
50:             cmbAccounts.SelectedItem = "New"
60:         End If
70:     End If

80:     Exit Sub
Err_Handler:
90:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.cmdRemove_Click")
    End Sub
    Private Sub tbPort_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbPort.KeyPress
        ' Each typed character is handed to AllowOnlyNumericInTextBox; the port text is later
        ' converted to an integer by fNZ in the login handler.
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Resets the fields to the same defaults as the "New" selection, but writes the combo's Text
    ''' rather than its SelectedItem.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
10:     On Error GoTo Err_Handler

20:     tbServer.Text = ""
30:     tbUserName.Text = ""
40:     tbPassword.Text = ""
50:     tbPort.Text = "993"
60:     cmbAccounts.Text = "New"
70:     chkRember.Checked = True

80:     Exit Sub
Err_Handler:
90:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.Button1_Click")
    End Sub
End Class
