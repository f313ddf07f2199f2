''' <summary>
''' Login form that picks a saved mail account or takes a new one, with authentication type OAuth
''' (index 0) or a 16-character app password (index 1). On load the type box is filled before the
''' account box, whose selection handler copies stored fields into the controls and fires the type
''' handler that shows or hides the password controls. Login validates the input, adds or removes
''' the lowercased account in objGlobalSettings.Accounts according to the remember box, saves, and
''' returns OK. strJustAddedImapAccount is cleared on load and set only after a remembered add or
''' update.
''' </summary>
Public Class frmLogin

    ''' <summary>
    ''' Requires a non-blank user name; in app-password mode the password must be 16 characters once
    ''' spaces are removed, so "abcd efgh ijkl mnop" passes with 16 and "abcd efgh" fails with 8.
    ''' The name is trimmed and lowercased to match the lowercase lookup in
    ''' cmbAccounts_SelectedIndexChanged, and the password is stored without spaces whatever the
    ''' type.
    ''' </summary>
    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        ' Empty when the account is not remembered, so SaveAccounts then receives an empty name.
        Dim strAddedUser As String
        Dim objAccount As cAccount

10:     On Error GoTo Error_Handler

20:     If Trim(tbUserName.Text) <> "" Then
30:         If Trim(PasswordTextBox.Text) = "" And cbTypes.SelectedIndex = 1 Then
40:             lblWarning.Text = "App password is required"
50:             Exit Sub
            End If

70:         If cbTypes.SelectedIndex = 1 Then
80:             If Len(Replace(Trim(PasswordTextBox.Text), " ", "")) <> 16 Then
90:                 lblWarning.Text = "Length of App password should be 16 characters"
100:                Exit Sub
                End If
            End If


130:        strAddedUser = ""

140:        objAccount = New cAccount
150:        objAccount.UserName = LCase(Trim(tbUserName.Text))
160:        objAccount.Remember = chkRember.Checked
170:        objAccount.AuthenticationType = cbTypes.SelectedIndex
180:        objAccount.Password = Replace(PasswordTextBox.Text, " ", "")

190:        strAddedUser = objAccount.UserName


200:        If chkRember.Checked Then
210:            If objGlobalSettings.Accounts.AddUpdate(objAccount) Then
220:                strJustAddedImapAccount = strAddedUser
                End If
            Else
250:            objGlobalSettings.Accounts.Remove(strAddedUser)
260:            strAddedUser = ""
            End If

280:        objGlobalSettings.SaveAccounts(strAddedUser)

290:        Me.DialogResult = Windows.Forms.DialogResult.OK
            ' Stops before the missing-fields warning, which is reached only for a blank user
            ' name.
            Exit Sub
        End If

310:    lblWarning.Text = "Please fill all the required fields"
320:    Exit Sub

' Erl gives the numeric label of the failing statement, hence the numbered statements in the
' handlers that use it.
Error_Handler:
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.cmdLogin_Click")

    End Sub

    Private Sub cbCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Type items are added before an account is selected because that selection sets
    ''' cbTypes.SelectedIndex to the stored AuthenticationType, which would be out of range on an
    ''' empty list.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

10:     On Error GoTo Error_Handler

        strJustAddedImapAccount = ""

160:    With cbTypes
170:        .Items.Add("OAuth 2.0 (Modern)")
200:        .Items.Add("App Password (Legacy)")
210:        .SelectedIndex = 0
        End With

20:     objGlobalSettings.Accounts.ToComboBox(cmbAccounts)

30:     If objImapConnectors.Count = 0 Then
40:         If objGlobalSettings.Accounts.dicList.ContainsKey(objGlobalSettings.RecentAccount) Then
50:             cmbAccounts.SelectedItem = objGlobalSettings.RecentAccount
            Else
70:             cmbAccounts.SelectedItem = "New"
            End If
        Else
100:        cmbAccounts.SelectedItem = "New"
        End If

120:    Exit Sub

Error_Handler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.frmLogin_Load")

    End Sub

    ''' <summary>
    ''' Setting cbTypes.SelectedIndex here also fires the type handler. A name that is not a stored
    ''' key, such as "New" when no account has that name, resets to blank name, remember on, OAuth
    ''' and empty password.
    ''' </summary>
    Private Sub cmbAccounts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAccounts.SelectedIndexChanged
        Dim strName As String
        Dim objAccount As cAccount

10:     On Error GoTo Error_Handler

20:     strName = ""
30:     strName = LCase(cmbAccounts.SelectedItem)

40:     If strName <> "" Then
50:         objAccount = New cAccount
60:         If objGlobalSettings.Accounts.dicList.ContainsKey(strName) Then
70:             objAccount = objGlobalSettings.Accounts.dicList(strName)
80:             tbUserName.Text = objAccount.UserName
90:             chkRember.Checked = objAccount.Remember
100:            PasswordTextBox.Text = objAccount.Password
110:            cbTypes.SelectedIndex = objAccount.AuthenticationType
            Else
130:            tbUserName.Text = ""
140:            chkRember.Checked = True
150:            cbTypes.SelectedIndex = 0
160:            PasswordTextBox.Text = ""
            End If
        End If

190:    Exit Sub

Error_Handler:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.cmbAccounts_SelectedIndexChanged")

    End Sub

    ''' <summary>
    ''' Removal also selects "New", whose selection handler clears the fields; the "New" entry
    ''' itself is never passed to Remove.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click

10:     On Error GoTo Error_Handler

20:     If cmbAccounts.SelectedItem <> "New" Then
30:         If objGlobalSettings.Accounts.Remove(cmbAccounts.SelectedItem) Then
40:             cmbAccounts.Items.Remove(cmbAccounts.SelectedItem)
50:             cmbAccounts.SelectedItem = "New"
            End If
        End If

80:     Exit Sub

Error_Handler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.cmdRemove_Click")

    End Sub

    Private Sub tbPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Same defaults as the unknown-account branch of cmbAccounts_SelectedIndexChanged, but it
    ''' writes the box's Text rather than choosing an item.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

10:     On Error GoTo Error_Handler

30:     tbUserName.Text = ""

60:     cmbAccounts.Text = "New"

70:     chkRember.Checked = True
        cbTypes.SelectedIndex = 0
        PasswordTextBox.Text = ""

80:     Exit Sub
Error_Handler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.Button1_Click")
    End Sub

    ''' <summary>
    ''' Index 0 hides the password controls and help link, index 1 shows them; any other index, such
    ''' as -1, leaves them unchanged.
    ''' </summary>
    Private Sub cbTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTypes.SelectedIndexChanged
10:     On Error GoTo Error_Handler

20:     Select Case cbTypes.SelectedIndex
            Case 0
30:             PasswordLabel.Visible = False
40:             PasswordTextBox.Visible = False
                lblHowToAppPassword.Visible = False
            Case 1
60:             PasswordLabel.Visible = True
70:             PasswordTextBox.Visible = True
                lblHowToAppPassword.Visible = True
        End Select

90:     Exit Sub
Error_Handler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmLogin.cbTypes_SelectedIndexChanged")
    End Sub

    Private Sub lblHowToAppPassword_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblHowToAppPassword.LinkClicked
        AppPasswordKb()
    End Sub
End Class
