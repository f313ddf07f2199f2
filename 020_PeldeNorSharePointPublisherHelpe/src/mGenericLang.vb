''' <summary>
''' Loads the texts of the user's language (AppliedLanguage) into mLanguages; English is built in.
''' </summary>
Public Module mGenericLang

    Public Sub InitializeLanguagePhrases()
10:     On Error GoTo L0
20:     Dim strLanguage As String = ReadSettingFromRegistry("", "AppliedLanguage", "")
30:     mLanguages.LoadEnglishPhrases()
        Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err, Erl(), "GenericLang.InitializeLanguagePhrases")
    End Sub

End Module
