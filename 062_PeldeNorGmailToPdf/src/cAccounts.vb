''' <summary>
''' One saved Gmail account of the login dialog. AuthenticationType is the index of frmLogin's type
''' list: 0 OAuth 2.0, 1 app password.
''' </summary>
Public Class cAccount
    Public UserName As String = ""
    Public Password As String = ""
    Public Remember As Boolean = True
    Public AuthenticationType As Integer = 0
End Class

''' <summary>
''' The saved accounts, keyed by lower-cased user name. ToText/FromText give the one registry value
''' that cSettings.SaveAccounts writes: one account per ROW_SEPARATOR, fields by COLUMN_SEPARATOR.
''' </summary>
Public Class cAccounts
    Private Const COLUMN_SEPARATOR As String = "|"
    Private Const ROW_SEPARATOR As String = "#"

    Public dicList As New Dictionary(Of String, cAccount)

    ''' <summary>
    ''' Adds the account or replaces the saved one of the same name. Returns False for a blank name.
    ''' </summary>
    Public Function AddUpdate(objAccount As cAccount) As Boolean
10:     On Error GoTo Err_Handler
20:     If objAccount Is Nothing OrElse Trim(objAccount.UserName) = "" Then Return False
30:     dicList(LCase(Trim(objAccount.UserName))) = objAccount
40:     Return True
Err_Handler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.AddUpdate")
    End Function

    ''' <summary>Returns True only when a saved account of that name was removed.</summary>
    Public Function Remove(strUserName As String) As Boolean
10:     On Error GoTo Err_Handler
20:     Return dicList.Remove(LCase(Trim(strUserName & "")))
Err_Handler:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.Remove")
    End Function

    ''' <summary>Fills the combo with "New" first, then every saved account name.</summary>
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
50:         sb.Append(Escape(objAccount.UserName) & COLUMN_SEPARATOR & Escape(objAccount.Password) & COLUMN_SEPARATOR &
                      IIf(objAccount.Remember, "1", "0") & COLUMN_SEPARATOR & objAccount.AuthenticationType)
60:     Next
70:     Return sb.ToString
Err_Handler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.ToText")
    End Function

    ''' <summary>Reads what ToText wrote; rows with fewer than four fields are skipped.</summary>
    Public Sub FromText(strText As String)
10:     On Error GoTo Err_Handler
20:     dicList.Clear()
30:     If Trim(strText & "") = "" Then Exit Sub
40:     For Each strRow As String In Split(strText, ROW_SEPARATOR)
50:         Dim arrFields() As String = Split(strRow, COLUMN_SEPARATOR)
60:         If UBound(arrFields) >= 3 Then
70:             Dim objAccount As New cAccount
80:             objAccount.UserName = Unescape(arrFields(0))
90:             objAccount.Password = Unescape(arrFields(1))
100:            objAccount.Remember = (arrFields(2) = "1")
110:            objAccount.AuthenticationType = Val(arrFields(3))
120:            AddUpdate(objAccount)
130:        End If
140:    Next
150:    Exit Sub
Err_Handler:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.FromText")
    End Sub

    Private Function Escape(strValue As String) As String
        Return Uri.EscapeDataString(strValue & "")
    End Function

    Private Function Unescape(strValue As String) As String
        Return Uri.UnescapeDataString(strValue & "")
    End Function
End Class
