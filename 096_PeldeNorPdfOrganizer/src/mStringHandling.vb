''' <summary>
''' Extracts the text around marker phrases, counts how often a phrase occurs, and picks a save path
''' that avoids an existing file. The extract functions first set the result to the whole input.
''' They then search case-insensitively by lowercasing both strings, and replace the result only
''' when a match gives a valid span, so a phrase that is not found returns the input unchanged. Any
''' runtime error goes to subGlobalErrorHandler, and the function then returns Nothing.
''' </summary>
Public Module mStringHandling
#Region "Functions"
    ''' <summary>
    ''' Returns the path unchanged when no file exists there; otherwise it asks
    ''' mFileHandling.GetFileNamePathWithoutOverwriting for the path to use instead.
    ''' </summary>
    Public Function GetFileNamePathAfterOverwritePolicy(ByVal strSavedFilePath As String) As String
10:     On Error GoTo ErrorHandler
        Dim pstrInputFile As String
20:     pstrInputFile = strSavedFilePath
        'check if a file already exists witht the same name
30:     If My.Computer.FileSystem.FileExists(pstrInputFile) Then
210:        pstrInputFile = mFileHandling.GetFileNamePathWithoutOverwriting(pstrInputFile)
        End If
        Return pstrInputFile
ErrorHandler:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileModule.GetFileNamePathAfterOverwritePolicy")
        GetFileNamePathAfterOverwritePolicy = Nothing
    End Function

    ''' <summary>
    ''' Takes the text after the last sPhrase1 up to the first sPhrase2 in the whole string. For
    ''' "Name: Bob;" with ": " and ";", X = 5 + 2 = 7, Y = 10 and k = 3, so the result is "Bob". If
    ''' sPhrase2 is missing (Y = 0), or its first match starts before X, k is negative and the input
    ''' is returned.
    ''' </summary>
    Public Function GetContentBetweenTwoPhrasesRev(ByVal sContent As String, ByVal sPhrase1 As String, ByVal sPhrase2 As String) As String
10:     On Error GoTo ErrorHandler
        Dim X As Integer
        Dim Y As Integer
        Dim k As Integer
20:     GetContentBetweenTwoPhrasesRev = sContent

60:     X = InStrRev(LCase(sContent), LCase(sPhrase1))
70:     If X > 0 Then
80:         X = X + Len(sPhrase1)
90:         Y = InStr(LCase(sContent), LCase(sPhrase2))
100:        k = Y - X
110:        If k >= 0 Then
120:            GetContentBetweenTwoPhrasesRev = Mid(sContent, X, k)
130:        End If
140:    End If
150:    Exit Function
ErrorHandler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ShellInfo.GetContentBetweenTwoPhrasesRev")
        GetContentBetweenTwoPhrasesRev = Nothing
    End Function

    ''' <summary>
    ''' Uses the same span rule but anchors on the first sPhrase1. sPhrase2 is still searched from
    ''' the start, so its first match must begin at or after the end of sPhrase1. If the two phrases
    ''' are adjacent, k = 0 and the result is empty.
    ''' </summary>
    Public Function GetContentBetweenTwoPhrases(ByVal sContent As String, ByVal sPhrase1 As String, ByVal sPhrase2 As String) As String
        On Error GoTo ErrorHandler
        Dim X As Integer
        Dim Y As Integer
        Dim k As Integer
10:     GetContentBetweenTwoPhrases = sContent

60:     X = InStr(LCase(sContent), LCase(sPhrase1))
70:     If X > 0 Then
80:         X = X + Len(sPhrase1)
90:         Y = InStr(LCase(sContent), LCase(sPhrase2))
100:        k = Y - X
            If k >= 0 Then
110:            GetContentBetweenTwoPhrases = Mid(sContent, X, k)
            End If
120:    End If
130:    Exit Function
' The three inputs are added to the error text so the failing content can be seen.
ErrorHandler:
150:    subGlobalErrorHandler(Err.Description & vbNewLine & "sContent = " & sContent & vbNewLine & vbNewLine & "sPhrase1 = " & sPhrase1 & vbNewLine & vbNewLine & "sPhrase2=" & sPhrase2, Err.Number, Erl(), "ShellInfo.GetContentBetweenTwoPhrases")
        GetContentBetweenTwoPhrases = Nothing
    End Function

    ''' <summary>
    ''' Returns the text before the last match, without the phrase. For "a.b.pdf" with ".", X = 4
    ''' and the result is "a.b".
    ''' </summary>
    Public Function GetContentBeforePhraseRev(ByVal sContent As String, ByVal sPhrase As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim X As Integer
30:     GetContentBeforePhraseRev = sContent
40:     X = InStrRev(LCase(sContent), LCase(sPhrase))
50:     If X > 0 Then
60:         GetContentBeforePhraseRev = Left(sContent, X - 1)
70:     End If
80:     Exit Function
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ShellInfo.GetContentBeforePhraseRev")
        GetContentBeforePhraseRev = Nothing
    End Function

    ''' <summary>
    ''' Uses Left(sContent, X), so the first character of the phrase is kept. For "abc.txt" with
    ''' ".txt", X = 4 and the result is "abc.".
    ''' </summary>
    Public Function GetContentBeforePhrase(ByVal sContent As String, ByVal sPhrase As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim X As Integer
30:     GetContentBeforePhrase = sContent
40:     X = InStr(LCase(sContent), LCase(sPhrase))
50:     If X > 0 Then
60:         GetContentBeforePhrase = Left(sContent, X)
70:     End If
80:     Exit Function
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ShellInfo.GetContentBeforePhrase")
        GetContentBeforePhrase = Nothing
    End Function

    ''' <summary>
    ''' Searches with InStrRev, so it returns what follows the last match. For "a/b/c" with "/", X =
    ''' 4, the length is 5 - 4 - 1 + 1 = 1, and the result is "c".
    ''' </summary>
    Public Function GetContentAfterPhrase(ByVal sContent As String, ByVal sPhrase As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim X As Integer
30:     GetContentAfterPhrase = sContent
40:     X = InStrRev(LCase(sContent), LCase(sPhrase))
50:     If X > 0 Then
60:         GetContentAfterPhrase = Right(sContent, Len(sContent) - X - Len(sPhrase) + 1)
70:     End If
80:     Exit Function
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ShellInfo.GetContentAfterPhrase")
        GetContentAfterPhrase = Nothing
    End Function

    ''' <summary>
    ''' Applies the same length formula from the first match. For "a/b/c", X = 2, the length is 3,
    ''' and the result is "b/c".
    ''' </summary>
    Public Function GetContentAfterFirstPhrase(ByVal sContent As String, ByVal sPhrase As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim X As Integer
30:     GetContentAfterFirstPhrase = sContent
40:     X = InStr(LCase(sContent), LCase(sPhrase))
50:     If X > 0 Then
60:         GetContentAfterFirstPhrase = Right(sContent, Len(sContent) - X - Len(sPhrase) + 1)
70:     End If
80:     Exit Function
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ShellInfo.GetContentAfterFirstPhrase")
        GetContentAfterFirstPhrase = Nothing
    End Function

    ''' <summary>
    ''' Counts case-sensitive, non-overlapping matches as the number of Split pieces minus one. For
    ''' example, "aaa" split on "aa" gives two pieces, so the count is 1. The Integer is returned as
    ''' a String.
    ''' </summary>
    Public Function GetPhraseOccurrenceCount(ByVal sContent As String, ByVal sPhrase As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim k As Integer = 0
30:     k = Split(sContent, sPhrase).Length - 1
40:     Return k
ErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ShellInfo.GetPhraseOccurrenceCount")
        GetPhraseOccurrenceCount = Nothing
    End Function
#End Region

End Module
