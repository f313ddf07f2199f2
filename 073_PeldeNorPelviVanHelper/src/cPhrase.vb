''' <summary>
''' Plain holder pairing a language constant with its phrase text.
''' </summary>
Public Class cPhrase
    Public LangConstant As String
    Public LangPhrase As String
End Class
