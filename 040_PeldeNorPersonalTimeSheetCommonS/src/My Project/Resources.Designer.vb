' The library's resources (My.Resources.CommonResource): the manager notification and print templates
' (the database twin's, 087 Resources\*.TXT) and the empty OLAP statistics database as its schema
' script (Resources\OLAP.sql), embedded by name.
Namespace My.Resources

    Friend Module ResourceFiles
        Friend Function ReadBytes(ByVal strName As String) As Byte()
            Using s As System.IO.Stream = GetType(ResourceFiles).Assembly.GetManifestResourceStream(strName)
                If s Is Nothing Then Return Nothing
                Using ms As New System.IO.MemoryStream
                    s.CopyTo(ms)
                    Return ms.ToArray()
                End Using
            End Using
        End Function
        Friend Function ReadText(ByVal strName As String) As String
            Dim b() As Byte = ReadBytes(strName)
            If b Is Nothing Then Return Nothing
            Return System.Text.Encoding.UTF8.GetString(b)
        End Function
    End Module

    Friend Class CommonResource
        Friend Shared ReadOnly Property NOTIFY_MANAGER_WHEN_MEMBER_REPORTS() As String
            Get
                Return ReadText("NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.TXT")
            End Get
        End Property
        Friend Shared ReadOnly Property NOTIFY_MANAGER_WHEN_MEMBER_UPDATES() As String
            Get
                Return ReadText("NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.TXT")
            End Get
        End Property
        Friend Shared ReadOnly Property NOTIFY_MANAGER_WHEN_REPORT_DELETED() As String
            Get
                Return ReadText("NOTIFY_MANAGER_WHEN_REPORT_DELETED.TXT")
            End Get
        End Property
        Friend Shared ReadOnly Property PRINT_TEMPLATE() As String
            Get
                Return ReadText("PRINT_TEMPLATE.TXT")
            End Get
        End Property
        ''' <summary>The empty statistics database (Access, as the schema script the OleDb stand-in builds it from).</summary>
        Friend Shared ReadOnly Property OLAP() As Byte()
            Get
                Return ReadBytes("OLAP.sql")
            End Get
        End Property
    End Class

End Namespace
