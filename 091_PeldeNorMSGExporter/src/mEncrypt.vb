Imports System.Security.Cryptography
''' <summary>
''' Protects the licence text the add-in keeps in the registry ("linfo") for the current user with
''' the platform's data protection (System.Security.Cryptography.ProtectedData).
''' </summary>
Public Module mEncrypt
    Public Function fncEncrypt(ByVal strText As String) As String
        Dim arrData As Byte() = ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(strText), Nothing, DataProtectionScope.CurrentUser)
        fncEncrypt = Convert.ToBase64String(arrData)
    End Function

    ''' <summary>Text that was not protected by fncEncrypt for this user gives "".</summary>
    Public Function fncDecrypt(ByVal strText As String) As String
10:     On Error GoTo L0
20:     fncDecrypt = System.Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(strText), Nothing, DataProtectionScope.CurrentUser))
30:     Exit Function
L0:
40:     Err.Clear()
50:     fncDecrypt = ""
    End Function
End Module
