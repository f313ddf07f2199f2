Public Module mAPI
    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Boolean

    Sub BringFormToFront(ByVal frm As Form)
        ' bring form to front as a topmost window without moving, resizing or activating it
        Dim HWND_TOPMOST As New IntPtr(-1)
        Const SWP_NOACTIVATE As UInteger = &H10
        Const SWP_NOSIZE As UInteger = 1
        Const SWP_NOMOVE As UInteger = 2
        ' The combined flags value is 2 Or 1 Or &H10 = &H13.
        Const TOPMOST_FLAGS As UInteger = SWP_NOMOVE Or SWP_NOSIZE Or SWP_NOACTIVATE

        ' The window stays above all non-topmost windows until its topmost state is changed.
        SetWindowPos(frm.Handle, HWND_TOPMOST, 0, 0, 0, 0, TOPMOST_FLAGS)
    End Sub


End Module
