''' <summary>
''' Types the client's files use that the first commit holds nowhere: the caller data a result row
''' keeps in the tag of its second column, and the actions run on a ticket opened from the list.
''' </summary>
Public Class CallerEmailAndToData
    Public FieldCallerEmail As String = ""
    Public FieldTo As String = ""
    Public Resolved As Boolean
    Public Rejected As Boolean
    Public AssociatedUsers As String = ""
    Public CallerName As String = ""

    ''' <summary>
    ''' The six fields GetEmailAndToDataFromText reads back: caller e-mail|to|resolved|rejected|
    ''' associated users|caller name, the flags as -1 or 0.
    ''' </summary>
    Public Function ToText() As String
        ToText = FieldCallerEmail & "|" & FieldTo & "|" & CInt(Resolved) & "|" & CInt(Rejected) & "|" & AssociatedUsers & "|" & CallerName
    End Function
End Class

Partial Public Class frmSearch
    ''' <summary>A ticket list's address, its prefix code and the count of tickets found in it.</summary>
    Public Class cListUrlAndPrefixCode
        Public ListUrl As String
        Public Count As Integer
        Public PrefixCode As String
    End Class
End Class

''' <summary>
''' Action modes read from field 0 of the command line. The numbers are those the add-in (075)
''' sends: 1 update, 2 close, 3 whole folder, 4 add to ticket via search, 8 new ticket from mail,
''' 9 ticket from draft, 10 reply to caller, 14 reject.
''' </summary>
Public Enum enActionMode
    None = 0
    UpdateTicket = 1
    CloseTicket = 2
    PublishWholeFolder = 3
    AddToTicketID = 4
    DeleteTicketFromSharePoint = 5
    DeleteKBArticleFromSharePoint = 6
    CreateKBFromOutlook = 7
    NewTicket = 8
    CreateTicketFromDraft = 9
    ReplyToCaller = 10
    PublishTicket = 11
    CreateActivityGroupFromOutlook = 12
    RejectTicket = 14
End Enum
