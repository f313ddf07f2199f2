' Holds the user-facing text of the process: a few fixed English strings, plus four phrases filled
' in by LoadLanguages from the phrase table that mGenericLang reads. The four phrase fields stay
' Nothing until LoadLanguages has run.
Imports PeldeNor.FileToPDFHelper

Friend Module mLanguages
    'Generic for Language
    Public Const LANG_PROGRESS_STATUS = "Progress Status"
    Public LANG_DOCUMENT_GENERATED_SUCCESS As String
    Public LANG_PLEASE_WAIT_EMBEDDING As String
    Public LANG_PLEASE_WAIT_REQUEST_PROCESSING As String
    Public LANG_PLEASE_WAIT_MERGING As String
    Public CONST_NO_INTERNET_CONNECTION_AVAILABLE As String = "No Internet Connection available!"
    ''' <summary>
    ''' This string holds a [BUILD] token, and the next one holds [DATE] and [LF] tokens. They are
    ''' not replaced here, so the code that uses them must substitute them.
    ''' </summary>
    Public CONST_NO_NEW_VERSION_AVAILABLE As String = "No version newer than ([BUILD]) released yet!"
    Public CONST_NEW_VERSION_AVAILABLE As String = "A new version of PDF Converter is available ([DATE])! Would you like to download and upgrade to this new version? [LF] NOTE: Shutdown Outlook before running the upgrade!"

    ''' <summary>
    ''' LangIndex defaults to 1 and is passed straight to subReadPhrases. If any lookup fails, the
    ''' assignments after it are skipped, and those fields keep their earlier values.
    ''' </summary>
    Public Sub LoadLanguages(Optional ByVal LangIndex As Integer = 1)
'@/
        Const THIS_PROC As String = "mLanguages.LoadLanguages"
'@<
10:     On Error GoTo ErrorHandler

20:     Call mGenericLang.subReadPhrases(LangIndex)

30:     LANG_DOCUMENT_GENERATED_SUCCESS = mGenericLang.objPhrases("LANG_DOCUMENT_GENERATED_SUCCESS").LangPhrase
40:     LANG_PLEASE_WAIT_EMBEDDING = mGenericLang.objPhrases("LANG_PLEASE_WAIT_EMBEDDING").LangPhrase
50:     LANG_PLEASE_WAIT_REQUEST_PROCESSING = mGenericLang.objPhrases("LANG_PLEASE_WAIT_REQUEST_PROCESSING").LangPhrase
60:     LANG_PLEASE_WAIT_MERGING = mGenericLang.objPhrases("LANG_PLEASE_WAIT_MERGING").LangPhrase

'@/
ErrorExit:
70:     Exit Sub
' Resume ErrorExit clears the error and returns normally, so callers never see the exception.
ErrorHandler:
80:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
90:     Resume ErrorExit
'@<
    End Sub
End Module
