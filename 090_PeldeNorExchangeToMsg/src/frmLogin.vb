''' <summary>
''' A login dialog that collects a mailbox email, password, server address and connection type, and
''' manages remembered accounts held in objGlobalSettings.Accounts. On load the account combo is
''' filled from that store, and choosing an entry copies its stored fields into the inputs. On login
''' a remembered account is added or updated, while an unremembered one is removed from the store,
''' before SaveAccounts runs and the dialog returns OK. Each handler carries numeric line labels so
''' that Erl() can report the failing step to subGlobalErrorHandler.
''' </summary>
Public Class frmLogin

	Private Sub cmdLogin_Click(sender As Object, e As EventArgs) Handles cmdLogin.Click
10:		On Error GoTo Err_Handler

		'CHECK FIELDS
20:		If Trim(tbUserEmail.Text) <> "" Then
30:			If IsValidEmailAddress(Trim(tbUserEmail.Text)) = True Then


40:				Dim RemoveAccountFromAccounts As String = ""
50:				Dim objAccount As New cAccount

60:				objAccount.Password = Me.PasswordTextBox.Text
70:				objAccount.Email = LCase$(Trim(tbUserEmail.Text))
80:				objAccount.Remember = chkRember.Checked
90:				objAccount.ExchangeType = cbTypes.SelectedIndex


100:			objAccount.ExchangeServerAddress = Me.tbExchangeServer.Text
110:			RemoveAccountFromAccounts = objAccount.Email
120:			If chkRember.Checked Then
130:				If objGlobalSettings.Accounts.AddUpdate(objAccount) = True Then
140:					strJustAddedMailAccount = RemoveAccountFromAccounts
150:				End If
160:			Else
170:				objGlobalSettings.Accounts.Remove(RemoveAccountFromAccounts)
180:				RemoveAccountFromAccounts = ""
190:			End If

				'Save accounts
200:			objGlobalSettings.SaveAccounts(RemoveAccountFromAccounts)

210:			Me.DialogResult = DialogResult.OK

220:		End If
230:	End If

240:	lblWarning.Text = "Please fill all the required fields"

250:	Exit Sub
' Erl() returns the last numeric label reached, such as 130 or 200, which tells the handler which
' step failed.
Err_Handler:
260:	subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.cmdLogin_Click") 'CentralErrorHandler
	End Sub

	Private Sub cbCancel_Click(sender As Object, e As EventArgs) Handles cbCancel.Click
		' Cancel closes with Abort rather than OK, so the caller can tell a dismissed dialog from
		' a login.
		Me.DialogResult = DialogResult.Abort
	End Sub

	''' <summary>
	''' The type list is filled before any account is selected, because selecting an account raises
	''' cmbAccounts_SelectedIndexChanged, which assigns cbTypes.SelectedIndex and needs those items
	''' to exist. Statements run in source order, not in label order.
	''' </summary>
	Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:		On Error GoTo Err_Handler
		' Reset on every load so that only an account added during this showing is reported.
		strJustAddedMailAccount = ""

160:	With cbTypes
170:		.Items.Add("On Premise / Hosted Exchange")
200:		.Items.Add("Office 365 / Microsoft 365")
210:		.SelectedIndex = 0
220:	End With

20:		objGlobalSettings.Accounts.ToComboBox(cmbAccounts)

30:		If objMailAccountConnectors.Count = 0 Then

40:			If objGlobalSettings.Accounts.dicList.ContainsKey(objGlobalSettings.RecentAccount) Then
50:				cmbAccounts.SelectedItem = objGlobalSettings.RecentAccount
60:			Else
70:				cmbAccounts.SelectedItem = "New"
80:			End If
90:		Else
100:		cmbAccounts.SelectedItem = "New"
110:	End If

120:	Exit Sub
Err_Handler:
130:	subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.frmLogin_Load") 'CentralErrorHandler
	End Sub

	''' <summary>
	''' A name missing from dicList, such as "New", resets the inputs to blank defaults with
	''' Remember checked and the first type selected.
	''' </summary>
	Private Sub cmbAccounts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAccounts.SelectedIndexChanged
10:		On Error GoTo Err_Handler
20:		Dim strAccount As String = ""

30:		strAccount = cmbAccounts.SelectedItem
40:		If strAccount <> "" Then
			'check account, get the data and update on the from

50:			Dim tmpAccount As New cAccount

60:			If objGlobalSettings.Accounts.dicList.ContainsKey(strAccount) Then
70:				tmpAccount = objGlobalSettings.Accounts.dicList.Item(strAccount)
80:				tbUserEmail.Text = tmpAccount.Email
90:				tbExchangeServer.Text = tmpAccount.ExchangeServerAddress
100:			Me.PasswordTextBox.Text = tmpAccount.Password
110:			cbTypes.SelectedIndex = tmpAccount.ExchangeType
120:			chkRember.Checked = tmpAccount.Remember
130:		Else
140:			tbExchangeServer.Text = ""
150:			Me.PasswordTextBox.Text = ""
160:			tbUserEmail.Text = ""
170:			chkRember.Checked = True
180:			cbTypes.SelectedIndex = 0
190:		End If

200:	End If

210:	Exit Sub
Err_Handler:
220:	subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.cmbAccounts_SelectedIndexChanged") 'CentralErrorHandler
	End Sub

	''' <summary>
	''' The "New" entry is never removed, and the combo item goes only when the store reports a
	''' successful removal.
	''' </summary>
	Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
10:		On Error GoTo Err_Handler

20:		If cmbAccounts.SelectedItem <> "New" Then
30:			If objGlobalSettings.Accounts.Remove(cmbAccounts.SelectedItem) = True Then
40:				cmbAccounts.Items.Remove(cmbAccounts.SelectedItem)
50:				cmbAccounts.SelectedItem = "New"
60:			End If
70:		End If

80:		Exit Sub
Err_Handler:
90:		subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.cmdRemove_Click") 'CentralErrorHandler
	End Sub

	Private Sub tbPort_KeyPress(sender As Object, e As KeyPressEventArgs)
		AllowOnlyNumericInTextBox(e.KeyChar)
	End Sub

	''' <summary>
	''' The indices follow the order in which Load adds the items: 0 is the on-premise or hosted
	''' type and 1 is the Office 365 type.
	''' </summary>
	Private Sub cbTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTypes.SelectedIndexChanged
10:		On Error GoTo Err_Handler

20:		Select Case cbTypes.SelectedIndex
			' Only the on-premise or hosted type shows the server address and password inputs. The
			' Office 365 type hides both.
			Case 0
30:				lblExchangeServer.Visible = True
40:				tbExchangeServer.Visible = True
50:				lblExchangeServerEg.Visible = True

60:				PasswordLabel.Visible = True
70:				PasswordTextBox.Visible = True
80:			Case 1
90:				lblExchangeServer.Visible = False
100:			tbExchangeServer.Visible = False
110:			lblExchangeServerEg.Visible = False

120:			PasswordLabel.Visible = False
130:			PasswordTextBox.Visible = False
140:	End Select

150:	Exit Sub
Err_Handler:
160:	subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.cbTypes_SelectedIndexChanged") 'CentralErrorHandler
	End Sub

	''' <summary>
	''' Applies the same blank defaults as selecting an unknown account, and sets the combo text to
	''' "New".
	''' </summary>
	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
10:		On Error GoTo Err_Handler

20:		tbExchangeServer.Text = ""
30:		PasswordTextBox.Text = ""
40:		tbUserEmail.Text = ""
50:		chkRember.Checked = True
60:		cbTypes.SelectedIndex = 0
70:		cmbAccounts.Text = "New"

80:		Exit Sub
Err_Handler:
90:		subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmLogin.Button1_Click") 'CentralErrorHandler
	End Sub
End Class
