' Closes and disposes the fSilent form and clears the popup reference at add-in shutdown, ignoring
' any errors.
Partial Module mMain

    Public Sub subEndClientAddin()

10:     On Error Resume Next

        'cleanup objects
230:    If fSilentForm IsNot Nothing Then
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If

        fPopupMessage = Nothing

240:    Err.Clear()

    End Sub


End Module
