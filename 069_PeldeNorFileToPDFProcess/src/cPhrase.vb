''' <summary>
''' Pairs a language constant with its phrase text in public fields.
''' </summary>
Public Class cPhrase
    Public LangConstant As String
    Public LangPhrase As String
End Class
