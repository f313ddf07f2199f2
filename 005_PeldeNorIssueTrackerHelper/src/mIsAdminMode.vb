Public Module mIsAdminMode

    Public Function AdminMode() As Boolean
10:     On Error GoTo L0

        Return False

L0:
100:    Call subGlobalErrorHandler(Err, Erl, "Addin.AdminMode", "")
    End Function

End Module
