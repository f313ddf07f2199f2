''' <summary>
''' Login dialog that lets the user pick a stored mail account or type a new address, optionally
''' remember it in the global settings, and close with OK or Abort. On load, the account combo is
''' filled from objGlobalSettings.Accounts. The combo's selection copies the stored email and
''' remember flag into the input fields, and cmdLogin_Click turns those fields back into a cAccount
''' that is added, updated or removed before the accounts are saved. strJustAddedMailAccount is
''' shared state: cleared on load and set only when a remembered account is accepted by AddUpdate.
''' Each handler sends runtime errors to subGlobalErrorHandler with its procedure name.
''' </summary>
Public Class frmLogin

    Private Sub cmdLogin_Click(sender As Object, e As EventArgs) Handles cmdLogin.Click
        ' ===============================================================================================================
        '   System        : PeldeNor.M365EmailToMsg
        '   Module        : frmLogin
        '   Object Name   : cmdLogin_Click
        '   Description   : This function is use to save the login configuration
        '===============================================================================================================
        '
10:     On Error GoTo Error_Handler
        '
20:     If Trim(tbUserEmail.Text) <> "" Then
            ' Both checks use the trimmed text, so input of only spaces fails the outer test. If
            ' either test fails, DialogResult is not set here and the dialog stays open.
            If IsValidEmailAddress(Trim(tbUserEmail.Text)) Then
30:             Dim tempAccount As String = ""
40:             Dim objAccount As New cAccount
50:             objAccount.Email = LCase(Trim(tbUserEmail.Text))
80:             objAccount.Remember = chkRember.Checked
100:            tempAccount = objAccount.Email
110:            If chkRember.Checked Then
120:                If objGlobalSettings.Accounts.AddUpdate(objAccount) Then
130:                    strJustAddedMailAccount = tempAccount
140:                End If
150:            Else
160:                objGlobalSettings.Accounts.Remove(tempAccount)
170:                tempAccount = ""
180:            End If
190:            objGlobalSettings.SaveAccounts(tempAccount)
200:            Me.DialogResult = DialogResult.OK
            End If
210:    End If
220:    lblWarning.Text = "Please fill all the required fields"
230:    Exit Sub
' Erl() gives the numeric label of the last labelled line reached, such as 120, so the error
' report points to the step that failed.
Error_Handler:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.cmdLogin_Click")
    End Sub

    ''' <summary>
    ''' Returns Abort rather than Cancel, so a caller testing for OK sees the login as not
    ''' completed.
    ''' </summary>
    Private Sub cbCancel_Click(sender As Object, e As EventArgs) Handles cbCancel.Click
        Me.DialogResult = DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Clears strJustAddedMailAccount first so that a value from an earlier showing of the form
    ''' cannot be mistaken for an account added in this one. The most recent account is preselected
    ''' only when objMailAccountConnectors is empty and that account is still stored. In every other
    ''' case "New" is selected.
    ''' </summary>
    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' ===============================================================================================================
        '   System        : PeldeNor.M365EmailToMsg
        '   Module        : frmLogin
        '   Object Name   : frmLogin_Load
        '   Description   : This function is call when form is loaded
        '===============================================================================================================
        '
10:     On Error GoTo Error_Handler
        '
        strJustAddedMailAccount = ""
20:     objGlobalSettings.Accounts.ToComboBox(cmbAccounts)
30:     If objMailAccountConnectors.Count = 0 Then
40:         If objGlobalSettings.Accounts.dicList.ContainsKey(objGlobalSettings.RecentAccount) Then
50:             cmbAccounts.SelectedItem = objGlobalSettings.RecentAccount
60:         Else
70:             cmbAccounts.SelectedItem = "New"
80:         End If
90:     Else
100:        cmbAccounts.SelectedItem = "New"
110:    End If
120:    Exit Sub
Error_Handler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.frmLogin_Load")
    End Sub

    ''' <summary>
    ''' The combo's items act as keys into Accounts.dicList. A stored key fills the email and
    ''' remember flag from that account. Any other non-empty item, such as "New", clears the email
    ''' and checks Remember by default.
    ''' </summary>
    Private Sub cmbAccounts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAccounts.SelectedIndexChanged
        ' ===============================================================================================================
        '   System        : PeldeNor.M365EmailToMsg
        '   Module        : frmLogin
        '   Object Name   : cmbAccounts_SelectedIndexChanged
        '   Description   : This function is use to load information for selected account
        '===============================================================================================================
        '
10:     On Error GoTo Error_Handler
        '
20:     Dim tempAccount As String = ""
30:     tempAccount = cmbAccounts.SelectedItem
40:     If tempAccount <> "" Then
50:         Dim objAccount As New cAccount
60:         If objGlobalSettings.Accounts.dicList.ContainsKey(tempAccount) Then
70:             objAccount = objGlobalSettings.Accounts.dicList(tempAccount)
80:             tbUserEmail.Text = objAccount.Email
120:            chkRember.Checked = objAccount.Remember
130:        Else
140:            tbUserEmail.Text = ""
170:            chkRember.Checked = True
180:        End If
190:    End If
200:    Exit Sub
Error_Handler:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.cmbAccounts_SelectedIndexChanged")
    End Sub

    ''' <summary>
    ''' The "New" entry is protected from removal. The item is dropped from the combo only when
    ''' Accounts.Remove reports success, which keeps the combo and the stored list in step, and the
    ''' selection then falls back to "New".
    ''' </summary>
    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        ' ===============================================================================================================
        '   System        : PeldeNor.M365EmailToMsg
        '   Module        : frmLogin
        '   Object Name   : cmdRemove_Click
        '   Description   : This function is use to remove the selected account from list
        '===============================================================================================================
        '
10:     On Error GoTo Error_Handler
        '
20:     If cmbAccounts.SelectedItem <> "New" Then
30:         If objGlobalSettings.Accounts.Remove(cmbAccounts.SelectedItem) Then
40:             cmbAccounts.Items.Remove(cmbAccounts.SelectedItem)
50:             cmbAccounts.SelectedItem = "New"
60:         End If
70:     End If
80:     Exit Sub
Error_Handler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.cmdRemove_Click")
    End Sub

    Private Sub tbPort_KeyPress(sender As Object, e As KeyPressEventArgs)
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Resets the fields for entering a new account. It sets the combo's Text rather than
    ''' SelectedItem, so the stored-account lookup in cmbAccounts_SelectedIndexChanged is not driven
    ''' from here.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' ===============================================================================================================
        '   System        : PeldeNor.M365EmailToMsg
        '   Module        : frmLogin
        '   Object Name   : Button1_Click
        '   Description   : This function is use handle new account button
        '===============================================================================================================
        '
10:     On Error GoTo Error_Handler
        '
40:     tbUserEmail.Text = ""
50:     chkRember.Checked = True
70:     cmbAccounts.Text = "New"
80:     Exit Sub
Error_Handler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.Button1_Click")
    End Sub
End Class
