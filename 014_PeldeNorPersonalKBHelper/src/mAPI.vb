Option Explicit On

Imports Microsoft.Win32

Public Module mAPI

    ' Sets the form's window to be always on top of all other windows,
    ' without moving, resizing or activating it.
    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInt32) As Boolean
    Public Sub BringFormToFront(ByVal frm As Form)
        Dim HWND_TOPMOST As New IntPtr(-1)
        Dim SWP_NOACTIVATE As UInt32 = &H10
        Dim SWP_NOMOVE As UInt32 = &H2
        Dim SWP_NOSIZE As UInt32 = &H1
        ' NOMOVE and NOSIZE make SetWindowPos ignore the zero position and size passed below, and
        ' NOACTIVATE leaves keyboard focus where it was.
        Dim API_ACTION_FLAG As UInt32 = SWP_NOMOVE Or SWP_NOSIZE Or SWP_NOACTIVATE
        SetWindowPos(frm.Handle, HWND_TOPMOST, 0, 0, 0, 0, API_ACTION_FLAG)
    End Sub

End Module
