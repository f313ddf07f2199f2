Imports System.Runtime.InteropServices

Public Module mAPI

    'from winuser.h
    <DllImport("user32.dll", EntryPoint:="SetWindowPos")> _
    Private Function SetWindowPos( _
      ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, _
      ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, _
      ByVal cy As Integer, ByVal uFlags As UInteger) As Boolean
    End Function

    ''' <summary>
    ''' Puts frm above all non-topmost windows without giving it focus.
    ''' </summary>
    Public Sub BringFormToFront(ByVal frm As Form)
        'EXAMPLE: Call BringFormToFront(Me)

        'These are defined in winuser.h
        Dim hwndTopMost As IntPtr = New IntPtr(-1)
        Dim swpNoActivate As UInteger = &H10UI
        Dim swpNoMove As UInteger = &H2UI
        Dim swpNoSize As UInteger = &H1UI

        ' With NoMove and NoSize the zero position and size are ignored; the window stays topmost
        ' until another SetWindowPos call changes it.
        SetWindowPos(frm.Handle, hwndTopMost, 0, 0, 0, 0, _
        swpNoMove Or swpNoSize Or swpNoActivate)

    End Sub

End Module
