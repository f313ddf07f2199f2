''' <summary>
''' What the add-in (027) asks its client program (019) to do: the first field of the client's
''' command line ("mode|user|e-mail|…"), one set both sides agree on.
''' </summary>
Partial Public Module mVariables

    Public Enum eAddInModes
        PublishItems = 1
        PublishItem = 2
        InitiateContextualReply = 3
        SearchForSharePointTickets = 4
        LicenceInformation = 5
        CheckSupportSubscription = 6
        CreateNewTicket = 7
        DeleteTicket = 8
        SyncMode = 9
        ReplyTemplates = 10
    End Enum

End Module
