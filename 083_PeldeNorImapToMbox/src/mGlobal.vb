''' <summary>
''' State that the IMAP connector, its login dialog and the program that uses them share: the
''' settings object, the registry key of the program, the open connectors, the filter, the paging
''' counters and the matches of the last search. The program imports this namespace.
''' </summary>
Public Module mGlobal
    ''' <summary>
    ''' Stays 0 until assigned, which puts "0.0" into the Office registry paths built in mFunctions.
    ''' </summary>
    Public intOutlookVersion As Integer
    Public objGlobalSettings As cSettings
    Public Const APP_CODE As String = "ITEC"
    Public strJustAddedImapAccount As String = ""
    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1
    Public messageUids As Collections.Generic.IList(Of String) = Nothing
    ''' <summary>
    ''' Keyed by mailbox name, the same keys used as the outer keys of colFoldersCollection.
    ''' </summary>
    Public objImapConnectors As New Dictionary(Of String, cImapConnector)
    Public Structure structFilterData
        Public fKeyword As String
        Public fFrom As String
        Public fTo As String
        Public fIn As Integer
        Public fTimeValue As String
        Public dteStartDate As Date
        Public dteEndDate As Date
    End Structure
    ''' <summary>
    ''' Written by GetTimePeriod. The date fields remain Date.MinValue until a period is chosen.
    ''' </summary>
    Public enFilterData As New structFilterData
End Module
