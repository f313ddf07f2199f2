' Stand-in SharePoint server, command line: serves Lists.asmx and Authentication.asmx of every site of
' the local store on 127.0.0.1 (see LocalServer.vb).
'   mono SharePointServer.exe [--port N] [--store FOLDER]
' Port 0 (the default) takes a free port; the address is printed on the first line. It runs until
' a line "quit" is read on standard input (with no standard input, until it is stopped).
Module Program
    Function Main(args As String()) As Integer
        Dim intPort As Integer = 0
        For i As Integer = 0 To args.Length - 2
            Select Case args(i).ToLowerInvariant
                Case "--port" : intPort = CInt(args(i + 1))
                Case "--store" : Microsoft.SharePoint.Client.LocalStore.SiteStore.RootFolder = args(i + 1)
            End Select
        Next
        Using srv As New LocalServer(intPort)
            srv.Start()
            Console.WriteLine("Listening on " & srv.BaseUrl & "/  store: " & Microsoft.SharePoint.Client.LocalStore.SiteStore.RootFolder)
            Console.Out.Flush()
            Do
                Dim s As String = Console.ReadLine()
                If s Is Nothing Then
                    Threading.Thread.Sleep(Threading.Timeout.Infinite)
                End If
                If String.Equals(s.Trim, "quit", StringComparison.OrdinalIgnoreCase) Then Exit Do
            Loop
        End Using
        Return 0
    End Function
End Module
