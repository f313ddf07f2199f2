Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Security.AccessControl

''' <summary>
''' Shared state of the Gmail to PST Converter, taken over from the IMAP to EML Converter's mGlobal
''' (same line of products) with this product's names, codes and trial limit.
''' </summary>
Public Module mGlobal
    ''' <summary>
    ''' What fProgress runs: the checked folders of all accounts into new PST files, or the chosen
    ''' folder into a new PST or into a folder of an existing one. Values start at 1, so a WorkMode
    ''' left unset holds 0 and matches no member.
    ''' </summary>
    Public Enum eBatchMode
        eBatchAccountToPst = 1
        eBatchFolderToPst = 2
    End Enum
    Public WorkMode As eBatchMode
    ''' <summary>
    ''' Stays 0 until assigned, which puts "0.0" into the Office registry paths built in mFunctions.
    ''' </summary>
    Public intOutlookVersion As Integer
    Public objGlobalSettings As cSettings

    Public Const EXPORT_WORD_PDF = "Outlook PST format (*.pst)"
    Public Const HELPCHM As String = "GmailToPstManual.pdf"
    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const APP_CODE As String = "GTPSTC"
    Public Const TOOLBARNAME As String = "Gmail to PST Converter"
    Public Const APP_TITLE As String = "PeldeNor Gmail to PST Converter"
    Public Const LANG_FREE_EDITION As String = "TRIAL EDITION"
    Public Const LANG_REGISTERED_EDITION As String = "REGISTERED EDITION"
    Public Const RECURRINGINST As String = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"
    Public Const CONST_EXTENSION As String = ".pst"
    Public Const InnerAttachmentSpace As String = "---"
    Public Const PACKET_BATCH_SIZE As Integer = 100
    Public objUISettings As cUISettings = New cUISettings

    Public strJustAddedImapAccount As String = ""

    Public strOutputEmailPdfFile As String = ""
    Public blnDebugMode As Boolean = False
    Public strPdfDestinationFolder As String = ""
    ''' <summary>Temporary files and folders that ClearDeleteCacheFolders deletes.</summary>
    Public dicTempfolders As New List(Of String)

    Public CONST_FILTER_APPLIED As String = "FILTER APPLIED"
    Public CONST_NO_FILTER As String = "NO FILTER"
    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1
    Public Const intTrialLimit As Integer = 500

    ''' <summary>
    ''' The caller's variable is set to Nothing through ByRef. GC.Collect runs on every call unless
    ''' blnGCCollect is False. Errors are ignored, and the result is always 0.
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
