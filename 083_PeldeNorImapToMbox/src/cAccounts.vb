''' <summary>
''' One saved IMAP account of the login dialog. Port 0 stands for 993.
''' </summary>
Public Class cAccount
    Public Server As String = ""
    Public UserName As String = ""
    Public Password As String = ""
    Public Port As Integer = 993
    Public Remember As Boolean = True
End Class

''' <summary>
''' The saved accounts, keyed as frmLogin names them: the lower-cased server and the user name in
''' parentheses ("mail.example.com (bob)"). ToText/FromText give the one registry value that
''' cSettings.SaveAccounts writes: one account per ROW_SEPARATOR, fields by COLUMN_SEPARATOR.
''' </summary>
Public Class cAccounts
    Private Const COLUMN_SEPARATOR As String = "|"
    Private Const ROW_SEPARATOR As String = "#"

    Public dicList As New Dictionary(Of String, cAccount)

    Public Shared Function GetKey(objAccount As cAccount) As String
        Return LCase(Trim(objAccount.Server)) & " (" & Trim(objAccount.UserName) & ")"
    End Function

    ''' <summary>
    ''' Adds the account or replaces the saved one of the same key. Returns False for a blank server
    ''' or user name.
    ''' </summary>
    Public Function AddUpdate(objAccount As cAccount) As Boolean
10:     On Error GoTo Err_Handler
20:     If objAccount Is Nothing OrElse Trim(objAccount.Server) = "" OrElse Trim(objAccount.UserName) = "" Then Return False
30:     dicList(GetKey(objAccount)) = objAccount
40:     Return True
Err_Handler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.AddUpdate")
    End Function

    ''' <summary>Returns True only when a saved account of that key was removed.</summary>
    Public Function Remove(strKey As String) As Boolean
10:     On Error GoTo Err_Handler
20:     Return dicList.Remove(strKey & "")
Err_Handler:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cAccounts.Remove")
    End Function

    ''' <summary>Fills the combo with "New" first, then every saved account key.</summary>
    Public Sub ToComboBox(cmb As ComboBox)
10:     On Error GoTo Err_Handler
20:     cmb.Items.Clear()
30:     cmb.Items.Add("New")
40:     For Each strKey As String In dicList.Keys
50:         cmb.Items.Add(strKey)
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
50:         sb.Append(Escape(objAccount.Server) & COLUMN_SEPARATOR & Escape(objAccount.UserName) & COLUMN_SEPARATOR &
                      Escape(objAccount.Password) & COLUMN_SEPARATOR & objAccount.Port & COLUMN_SEPARATOR & IIf(objAccount.Remember, "1", "0"))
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
80:             objAccount.Server = Unescape(arrFields(0))
90:             objAccount.UserName = Unescape(arrFields(1))
100:            objAccount.Password = Unescape(arrFields(2))
110:            objAccount.Port = Val(arrFields(3))
120:            objAccount.Remember = (arrFields(4) = "1")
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
