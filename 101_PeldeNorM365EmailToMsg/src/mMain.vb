''' <summary>
''' The connections and the search filter that c365Connector, frmLogin and frmFilters read, shared
''' with the programs that use them (the M365 Email to MBOX Converter's mMain fills them).
''' </summary>
Public Module mMain

    ''' <summary>
    ''' Keyed by mailbox address, matching the keys of colFoldersCollection; mailboxes with no
    ''' connector here are skipped during export.
    ''' </summary>
    Public objMailAccountConnectors As New Dictionary(Of String, c365Connector)

    Public enFilterData As structFilterData

    ''' <summary>
    ''' Holds the current mail filter. GetTimePeriod fills the two date fields.
    ''' </summary>
    Public Structure structFilterData
        Dim fKeyword As String
        Dim fFrom As String
        Dim fTimeValue As String
        Dim dteStartDate As Date
        Dim dteEndDate As Date
        Dim OnlyAttachments As Boolean
        Dim OnlyUnreadEmails As Boolean
    End Structure

End Module
