''' <summary>
''' Declares an empty public class; Module1 holds a single instance of it in a private field.
''' </summary>
Public Class frmDummy

End Class
