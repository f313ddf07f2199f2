Option Explicit On
Imports System.Globalization

Public Module mGenericLang

    Private strPreviousLanguage, strLanguage As String


    Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal Locale As Long, ByVal LCType As Long, ByVal lpLCData As String, ByVal cchData As Long) As Long
    Declare Function GetSystemDefaultLCID Lib "kernel32" () As Long

    Public Const LOCALE_USER_DEFAULT = &H400
    Public Const LOCALE_SENGLANGUAGE = &H1001
    Public Const LOCALE_ILANGUAGE As Long = &H1
    Public Const LOCALE_IDEFAULTLANGUAGE As Long = &H9

    ''' <summary>
    ''' Set by InitializeLanguagePhrases from GetLangIndex, so it holds 1 to 11, or 0 if
    ''' GetLocalLang fails.
    ''' </summary>
    Public intLangIndex As Integer

    ''' <summary>
    ''' Keyed by LangConstant. The first entry loaded for a key wins, and later duplicates are
    ''' skipped.
    ''' </summary>
    Public objPhrases As New Dictionary(Of String, cPhrase)

    ''' <summary>
    ''' On Error Resume Next swallows any failure, so startup goes on with whatever phrases were
    ''' loaded.
    ''' </summary>
    Public Sub InitializeLanguagePhrases()

BeginProcess:

        On Error Resume Next

        Dim strLang As String


        ' A missing setting gives the empty default, which matches no name in GetLangIndex and
        ' falls back to the system language.
        strLang = mCommonCodes.ReadSettingFromRegistry("", "AppliedLanguage", "")

        intLangIndex = GetLangIndex(strLang)
        LoadLanguages(intLangIndex)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' The match ignores case, so "french" gives 3. Any other text, including empty, uses the
    ''' system UI language.
    ''' </summary>
    Public Function GetLangIndex(ByVal strLang As String) As Integer

        Dim intLangIndex As Integer = 0

        'Language Codes
        'Constant Language Value
        'vbUndefined -2,147,483,645
        'vbUserDefined 65535
        'vbNone 0 Language neutral
        'vbSlovak 1025
        'vbAlbanian 1052
        'vbArabic 1 Still to be internationalized
        'vbBasque 1069
        'vbBulgarian 1026
        'vbByeloriaan 1059
        'vbCatalan 1027
        'vbChineseTraditional 1028
        'vbCroation 1050
        'vbCzech 1029
        'vbDanish 1030
        'vbBahasa 1057
        'vbDutch 1043
        'vbBelgian 2067
        'vbDutchStandard 1181 Dutch (Standard)
        'vbEnglishGB 2057
        'vbEnglishUS 1033
        'vbEstonian 1061
        'vbFaeroese 1080
        'vbFarsi 1065
        'vbFinnish 1035
        'vbFrench 1036
        'vbFrenchStandard 1159 French (Standard)
        'vbFrenchBelgian 2060
        'vbFrenchSwiss 4108
        'vbGaelic 1101
        'vbGerman 1031
        'vbGermanSwiss 2055
        'vbGermanAustrian 3079
        'vbGermanStandard 1183 German (Standard)
        'vbGreek 1032
        'vbSerboCroationLat 1050 SerboCroationLatin
        'vbHebrew 1037
        'vbHungarian 1038
        'vbIcelandic 1039
        'vbIndonesian 1057
        'vbItalian 1040
        'vbItalianSwiss 2064
        'vbItalianStandard 1163 Italian (Standard)
        'vbJapanese 1041
        'vbKorean 1042
        'vbLatvian 1062
        'vbLithuanian 1063
        'vbMacedonian 1071
        'vbNorwegianBokmal 1044
        'vbNorwegianNynorsk 2068
        'vbNorwegianStandard 1179 Norwegian (Standard)
        'vbPolish 1045
        'vbPortugeseBrazilian 1046
        'vbPortugese 2070 Portuguese
        'vbPortugueseStandard 1198 Portuguese (Standard)
        'vbRhaetoRomanic 1047
        'vbRomanian 1048
        'vbMoldavian 2072 Romanian - Moldova
        'vbRussian 1049
        'vbRussianMoldavianRepub 2073
        'vbSerboCyrillic 3098 Serbo-Croatian (Cyrillic)
        'vbSerboCroationCyrillic 2074
        'vbSimplifiedChinese 2052
        'vbSlovenian 1060
        'vbSloveniaRomanian 2074 Serbo-Croatian - Romanian
        'vbSpanishModernSort 3082
        'vbSpanishTradSort 1034 Spanish - Traditional Sort
        'vbSpanishDominicanRepub 7178
        'vbSpanishArgentina 11274
        'vbSpanishBolivia 16394
        'vbSpanishChile 13322
        'vbSpanishColombia 9226
        'vbSpanishCostaRica 5130
        'vbSpanishEcuador 12298
        'vbSpanishElSalvador 17418
        'vbSpanishGuatemala 4106
        'vbSpanishHonduras 18442
        'vbSpanishMexico 2058
        'vbSpanishNicaragua 19466
        'vbSpanishPanama 6154
        'vbSpanishParaguay 15370
        'vbSpanishPeru 10250
        'vbSpanishPuretoRico 20490
        'vbSpanishSpain 3082
        'vbSpanishVenezuela 8202
        'vbSutu 1072
        'vbSwedish 1053 Swedish
        'vbSwedishFinland 2077 Swedish - Finland
        'vbThai 1054
        'vbTurkish 1055 Turkish
        'vbUrdu 1056
        'vbUkranian 1058
        'vbVietnamese 1066

        Select Case UCase(strLang)
            Case "ENGLISH"
                intLangIndex = 1
            Case "ARABIC"
                intLangIndex = 2
            Case "FRENCH"
                intLangIndex = 3
            Case "DUTCH"
                intLangIndex = 4
            Case "SWEDISH"
                intLangIndex = 5
            Case "POLISH"
                intLangIndex = 6
            Case "ITALIAN"
                intLangIndex = 7
            Case "GERMAN"
                intLangIndex = 8
            Case "TURKISH"
                intLangIndex = 9
            Case "SPANISH"
                intLangIndex = 10
            Case "JAPANESE"
                intLangIndex = 11
            Case Else
                intLangIndex = GetLocalLang()
        End Select

        GetLangIndex = intLangIndex

    End Function

    ''' <summary>
    ''' Each CRLF line holds tab-separated fields. Field 0 is the constant, field 1 is the fallback
    ''' text, and field intCol is the wanted language. A line with too few fields raises an error,
    ''' and no later lines are loaded.
    ''' </summary>
    Public Sub subReadPhrases(ByVal intCol)

BeginProcess:
        On Error GoTo ErrorHandler

        Dim strPhrases As String, strlines, strPhrase
        Dim strLangLine As String
        Dim i As Integer

        strPhrases = ExtractResourceTextContent(enNotification.LANG)
        ' Asc 63 is "?". One leading "?" is removed so the first constant matches its key. Empty
        ' content makes Asc fail and loads nothing.
        If Asc(Left(strPhrases, 1)) = 63 Then strPhrases = Mid(strPhrases, 2)
        strlines = Split(strPhrases, vbCrLf)

        ' Stops at UBound - 1, so the text after the last CRLF is never read.
        For i = 0 To UBound(strlines) - 1
            strPhrase = Split(strlines(i), vbTab)
            strLangLine = strPhrase(intCol)

            Dim objPhrase As cPhrase = New cPhrase()

            ' An empty translation falls back to field 1.
            If strLangLine = "" Then
                strLangLine = strPhrase(1)
            End If

            With objPhrase
                .LangConstant = strPhrase(0)
                .LangPhrase = strLangLine
            End With

            ' Existing keys are kept, so reading again with another column does not replace
            ' phrases already loaded.
            If (objPhrases.ContainsKey(objPhrase.LangConstant) = False) Then
                objPhrases.Add(objPhrase.LangConstant, objPhrase)
            End If
        Next

        Err.Clear()

ExitProcess:
        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "subReadPhrases", "strPhrase=" & strLangLine)
        Resume ExitProcess

    End Sub

    ''' <summary>
    ''' This function gets the local language
    ''' </summary>
    ''' <returns>Integer</returns>
    ''' <remarks>This function gets the local language</remarks>
    Public Function GetLocalLang() As Integer

BeginProcess:
        On Error GoTo ErrorHandler

        ' InstalledUICulture is the language of the Windows installation, so a display language
        ' the user changes later is ignored. The result is numeric despite the variable name.
        Dim strLang As Object = CultureInfo.InstalledUICulture.LCID

        Select Case strLang
            ' Every listed LCID shares primary language &H01. For example, &H1401 = 5121.
            Case &H401, &H1401, &H3C01, &HC01, &H801, &H2C01, &H3401, &H3001, &H1001, &H1801, &H2001, &H4001, &H2801, &H1C01, &H3801, &H2401
                GetLocalLang = 2 'Arabic = 1025 & 5121 & 15361 & 3073 & 2049 & 11265 & 13313 & 12289 & 4097 & 6145 & 8193 & 16385 & 10241 & 7169 & 14337 & 9217

            Case &H40C, &H80C, &HC0C, &H140C, &H100C
                GetLocalLang = 3 'French = 1036 & 2060 & 3084 & 5132 & 4108

            Case &H413, &H813
                GetLocalLang = 4 'Dutch = 1043 & 2067

            Case &H41D, &H81D
                GetLocalLang = 5 'Swedish = 1053 & 2077

            Case &H415
                GetLocalLang = 6 'Polish = 1045

            Case &H410, &H810
                GetLocalLang = 7 'Italian = 1040 & 2064

            Case &H407, &H807, &HC07, &H1407, &H1007
                GetLocalLang = 8 'German = 1031 & 2055 & 3079 & 5127 & 4103

            Case &H41F 'Turkish = 1055 
                GetLocalLang = 9

            Case &HC0A, &H40A, &H2C0A, &H400A, &H340A, &H240A, &H140A, &H1C0A, &H300A, &H100A, &H480A, &H80A, &H4C0A, &H180A, &H280A, &H500A, &H3C0A, &H440A, &H380A, &H200A
                GetLocalLang = 10 'Spanish = 3082 & 1034 & 11274 & 16394 & 13322 & 9226 & 5130 & 7178 & 12298 & 4106 & 18442 & 2058 & 19466 & 6154 & 10250 & 20490 & 15370 & 17418 & 14346 & 8202

            Case &H411
                GetLocalLang = 11 'Japanese = 1041

            Case Else
                ' An error skips every assignment, so the function then returns 0.
                GetLocalLang = 1 'Default to English

        End Select

        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "GetLocalLang", "")
        Exit Function

    End Function


End Module
