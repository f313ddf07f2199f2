Imports System.Globalization
Imports PeldeNor.FileToPDFHelper

''' <summary>
''' The program's phrase table: read from the embedded language resource (mResources "LANG", one
''' line a constant: constant, default text, then one column a language) for the language chosen
''' in the settings (AppliedLanguage) or the system's. With the resource absent no phrase is read
''' and the phrase variables keep their values.
''' </summary>
Public Module mGenericLang

    Public intLangIndex As Integer
    Public objPhrases As New Dictionary(Of String, cPhrase)

    Public Sub InitializeLanguagePhrases()
        On Error Resume Next
        Dim strLang As String = ReadSettingFromRegistry("", "AppliedLanguage", "")
        intLangIndex = GetLangIndex(strLang)
        subReadPhrases(intLangIndex)
        If objPhrases.Count > 0 Then LoadLanguages(intLangIndex)
        Err.Clear()
    End Sub

    ''' <summary>Column of a language name (English 1, German 2, French 3, Spanish 4, Italian 5); else the system's.</summary>
    Public Function GetLangIndex(ByVal strLang As String) As Integer
        Select Case LCase(Trim(strLang))
            Case "english" : Return 1
            Case "german", "deutsch" : Return 2
            Case "french", "français" : Return 3
            Case "spanish", "español" : Return 4
            Case "italian", "italiano" : Return 5
            Case Else : Return GetLocalLang()
        End Select
    End Function

    Public Function GetLocalLang() As Integer
        Select Case CultureInfo.InstalledUICulture.TwoLetterISOLanguageName
            Case "de" : Return 2
            Case "fr" : Return 3
            Case "es" : Return 4
            Case "it" : Return 5
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Each CRLF line holds tab-separated fields: the constant, the default text, and one column
    ''' a language; an empty translation takes the default text. Lines already read are kept.
    ''' </summary>
    Public Sub subReadPhrases(ByVal intCol As Integer)
10:     On Error GoTo ErrorHandler
20:     Dim strPhrases As String = mResources.ExtractResourceTextContent("LANG")
30:     If strPhrases = "" Then Exit Sub
40:     If Left(strPhrases, 1) = "?" Then strPhrases = Mid(strPhrases, 2)
50:     For Each strLine As String In Split(strPhrases, vbCrLf)
60:         Dim arrFields As String() = Split(strLine, vbTab)
70:         If arrFields.Length < 2 Then Continue For
80:         Dim objPhrase As New cPhrase
90:         objPhrase.LangConstant = arrFields(0)
100:        objPhrase.LangPhrase = If(intCol < arrFields.Length AndAlso arrFields(intCol) <> "", arrFields(intCol), arrFields(1))
110:        If Not objPhrases.ContainsKey(objPhrase.LangConstant) Then objPhrases.Add(objPhrase.LangConstant, objPhrase)
120:    Next
130:    Exit Sub
ErrorHandler:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGenericLang.subReadPhrases")
    End Sub

End Module
