''' <summary>
''' Shared state of the Microsoft 365 e-mail converters (the M365 Email to MSG Converter's fragment,
''' used by the M365 Email to MBOX Converter too): settings objects, paging and filter state of the
''' connector.
''' </summary>
Public Module mGlobal

    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const TOOLBARNAME As String = "M365 Email to MSG Converter"
    Public Const APP_TITLE As String = COMPANY_NAME & " " & TOOLBARNAME

    ''' <summary>
    ''' What fProgress runs: the checked folders of all mailboxes, the chosen folder, or the checked
    ''' e-mails, each to .msg files.
    ''' </summary>
    Public Enum eBatchMode
        eBatchAccountToMsg = 1
        eBatchFolderToMsg = 2
        eBatchEmailsToMsg = 3
    End Enum

    Public WorkMode As eBatchMode
    ''' <summary>Destination folder of an export.</summary>
    Public strPdfDestinationFolder As String = ""
    ''' <summary>Folder id of the folder chosen in the tree, e.g. "Inbox/Projects".</summary>
    Public ChosenFolderId As String = ""
    ''' <summary>Display path of the chosen folder, e.g. "Inbox\Projects".</summary>
    Public ChosenFolderPath As String = ""

    Public objGlobalSettings As cSettings
    Public objUISettings As cUISettings

    ''' <summary>Account saved by the last frmLogin, removed again when its sign-in fails.</summary>
    Public strJustAddedMailAccount As String = ""

    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1

    ''' <summary>Set while a search filter is applied; messageUids then holds its matches.</summary>
    Public blnFilteredApplied As Boolean = False
    Public messageUids As IList(Of GemBox.Email.Exchange.ExchangeMessageInfo) = Nothing

    Public CONST_NO_FILTER As String = "NO FILTER"
    Public CONST_FILTER_APPLIED As String = "FILTER APPLIED"

    ''' <summary>
    ''' The program's own registry key, HKCU\Software\PeldeNor\&lt;program&gt;: each converter that
    ''' uses these settings keeps them under its own name.
    ''' </summary>
    Public Function GetRegistryAppKey() As String
10:     On Error GoTo Err_Handler
20:     Dim objEntry As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
30:     Dim strName As String = "PeldeNor.M365EmailToMsg"
40:     If objEntry IsNot Nothing Then strName = objEntry.GetName().Name
50:     Return "Software\" & COMPANY_NAME & "\" & strName
Err_Handler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGlobal.GetRegistryAppKey")
    End Function

End Module
