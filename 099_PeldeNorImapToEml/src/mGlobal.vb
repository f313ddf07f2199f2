' Declares application-wide constants, shared mutable settings and a helper that releases COM
' objects.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Security.AccessControl

Public Module mGlobal
    Public Enum eBatchMode
        eBatchEmailsToPDF = 1
        eSingleEmailToPDF = 2
        eBatchPstToPDF = 3
    End Enum
    ''' <summary>
    ''' Defaults to 0, which matches none of the eBatchMode members.
    ''' </summary>
    Public WorkMode As eBatchMode

    Public Const EXPORT_WORD_PDF = "Internet Mail Format (*.eml)"
    Public Const HELPCHM As String = "ImapToEmlManual.pdf"
    Public Const TOOLBARNAME As String = "IMAP to EML Converter"
    Public Const APP_TITLE As String = "PeldeNor IMAP to EML Converter"
    Public Const LANG_FREE_EDITION As String = "TRIAL EDITION"
    Public Const LANG_REGISTERED_EDITION As String = "REGISTERED EDITION"
    Public Const RECURRINGINST As String = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"
    Public Const CONST_EXTENSION As String = ".eml"
    Public Const InnerAttachmentSpace As String = "---"
    Public Const PACKET_BATCH_SIZE As Integer = 100
    Public objUISettings As cUISettings = New cUISettings


    Public strOutputEmailPdfFile As String = ""
    Public blnDebugMode As Boolean = False
    Public strPdfDestinationFolder As String = ""

    ''' <summary>
    ''' These two labels are Public fields rather than constants, so any code can change them at run
    ''' time.
    ''' </summary>
    Public CONST_FILTER_APPLIED As String = "FILTER APPLIED"
    Public CONST_NO_FILTER As String = "NO FILTER"
    Public Const intTrialLimit As Integer = 50

    ''' <summary>
    ''' Releases a COM object and, unless told otherwise, forces a garbage collection. objCOM is
    ''' ByRef, so the caller's variable is set to Nothing even when it was already Nothing. The
    ''' result is never assigned, so the function always returns 0.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object, Optional blnGCCollect As Boolean = True) As Integer
        '===============================
10:     On Error Resume Next

20:     If Not IsNothing(objCOM) Then
30:         Marshal.ReleaseComObject(objCOM)
40:         If blnGCCollect Then GC.Collect()
50:     End If

60:     objCOM = Nothing
70:     Err.Clear()
80:     Exit Function

90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOM")
    End Function
End Module
