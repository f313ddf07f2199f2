' The library's resources (My.Resources.CommonResource and My.Resources.TTO): the notification and
' print templates and the database scripts, kept as files under Resources\ and embedded by name.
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

    ''' <summary>Default manager notification and print templates.</summary>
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
    End Class

    ''' <summary>The time sheet database: the Access file (as its schema script) and the SQL Server scripts.</summary>
    Friend Class TTO
        Friend Shared ReadOnly Property PersonalTimeSheet() As Byte()
            Get
                Return ReadBytes("PersonalTimeSheet.sql")
            End Get
        End Property
        Friend Shared ReadOnly Property PersonalTimeSheetDB() As String
            Get
                Return ReadText("PersonalTimeSheetDB.sql")
            End Get
        End Property
        Friend Shared ReadOnly Property PersonalTimeSheetDBAzure() As String
            Get
                Return ReadText("PersonalTimeSheetDBAzure.sql")
            End Get
        End Property
    End Class

End Namespace
