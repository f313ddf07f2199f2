''' <summary>
''' One saved Exchange account of the login dialog. ExchangeType is the index of frmLogin's type
''' list; the server address and password are used only for on-premises or hosted Exchange.
''' </summary>
Public Class cAccount
    Public Email As String = ""
    Public Password As String = ""
    Public ExchangeType As enExchangeType = enExchangeType.eOnPremiseOrHostedExchange
    Public ExchangeServerAddress As String = ""
    Public Remember As Boolean = True
End Class

''' <summary>
''' The saved accounts, keyed by lower-cased e-mail. ToText/FromText give the one registry value
''' that cSettings.SaveAccounts writes: one account per ROW_SEPARATOR, fields by COLUMN_SEPARATOR.
''' </summary>
Public Class cAccounts
    Private Const COLUMN_SEPARATOR As String = "|"
    Private Const ROW_SEPARATOR As String = "#"

    Public dicList As New Dictionary(Of String, cAccount)

    ''' <summary>
    ''' Adds the account or replaces the saved one of the same e-mail. Returns False for a blank one.
    ''' </summary>
    Public Function AddUpdate(objAccount As cAccount) As Boolean
10:     On Error GoTo Err_Handler
20:     If objAccount Is Nothing OrElse Trim(objAccount.Email) = "" Then Return False
30:     dicList(LCase(Trim(objAccount.Email))) = objAccount
40:     Return True
Err_Handler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.AddUpdate")
    End Function

    ''' <summary>Returns True only when a saved account of that e-mail was removed.</summary>
    Public Function Remove(strEmail As String) As Boolean
10:     On Error GoTo Err_Handler
20:     Return dicList.Remove(LCase(Trim(strEmail & "")))
Err_Handler:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.Remove")
    End Function

    ''' <summary>Fills the combo with "New" first, then every saved e-mail.</summary>
    Public Sub ToComboBox(cmb As ComboBox)
10:     On Error GoTo Err_Handler
20:     cmb.Items.Clear()
30:     cmb.Items.Add("New")
40:     For Each strName As String In dicList.Keys
50:         cmb.Items.Add(strName)
60:     Next
70:     Exit Sub
Err_Handler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.ToComboBox")
    End Sub

    Public Function ToText() As String
10:     On Error GoTo Err_Handler
20:     Dim sb As New System.Text.StringBuilder
30:     For Each objAccount As cAccount In dicList.Values
40:         If sb.Length > 0 Then sb.Append(ROW_SEPARATOR)
50:         sb.Append(Escape(objAccount.Email) & COLUMN_SEPARATOR & Escape(fncEncrypt(objAccount.Password)) & COLUMN_SEPARATOR &
                      IIf(objAccount.Remember, "1", "0") & COLUMN_SEPARATOR & CInt(objAccount.ExchangeType) & COLUMN_SEPARATOR &
                      Escape(objAccount.ExchangeServerAddress))
60:     Next
70:     Return sb.ToString
Err_Handler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.ToText")
    End Function

    ''' <summary>Reads what ToText wrote; rows with fewer than five fields are skipped.</summary>
    Public Sub FromText(strText As String)
10:     On Error GoTo Err_Handler
20:     dicList.Clear()
30:     If Trim(strText & "") = "" Then Exit Sub
40:     For Each strRow As String In Split(strText, ROW_SEPARATOR)
50:         Dim arrFields() As String = Split(strRow, COLUMN_SEPARATOR)
60:         If UBound(arrFields) >= 4 Then
70:             Dim objAccount As New cAccount
80:             objAccount.Email = Unescape(arrFields(0))
90:             objAccount.Password = fncDecrypt(Unescape(arrFields(1)))
100:            objAccount.Remember = (arrFields(2) = "1")
110:            objAccount.ExchangeType = CType(Val(arrFields(3)), enExchangeType)
120:            objAccount.ExchangeServerAddress = Unescape(arrFields(4))
130:            AddUpdate(objAccount)
140:        End If
150:    Next
160:    Exit Sub
Err_Handler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.FromText")
    End Sub

    Private Function Escape(strValue As String) As String
        Return Uri.EscapeDataString(strValue & "")
    End Function

    Private Function Unescape(strValue As String) As String
        Return Uri.UnescapeDataString(strValue & "")
    End Function
End Class
