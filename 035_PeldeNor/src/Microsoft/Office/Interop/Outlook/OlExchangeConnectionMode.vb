' Outlook's Exchange connection states as an embedded enum, stepping by 100 from 0 to 800. The
' numbers must match Outlook's, so none may be renumbered.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook
    <TypeIdentifier("00062fff-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode")> _
    Public Enum OlExchangeConnectionMode As Integer
        olNoExchange = 0
        olOffline = 100
        olCachedOffline = 200
        olDisconnected = 300
        olCachedDisconnected = 400
        olCachedConnectedHeaders = 500
        olCachedConnectedDrizzle = 600
        olCachedConnectedFull = 700
        olOnline = 800
    End Enum
End Namespace
