''' <summary>
''' Declares the form class, whose body here holds no members or handlers.
''' </summary>
Public Class frmOLAPManager

End Class
