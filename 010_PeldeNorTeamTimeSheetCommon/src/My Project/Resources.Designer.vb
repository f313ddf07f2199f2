' The library's database scripts (My.Resources.TTO): the Access database as its schema script, the
' SQL Server scripts and the upgrade scripts, kept as files under Resources\ and embedded by name.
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

    ''' <summary>The time sheet database: the Access file (as its schema script), SQL Server and upgrade scripts.</summary>
    Friend Class TTO
        Friend Shared ReadOnly Property TeamTimeSheet() As Byte()
            Get
                Return ReadBytes("TeamTimeSheet.sql")
            End Get
        End Property
        Friend Shared ReadOnly Property TeamTimeSheetDB() As String
            Get
                Return ReadText("TeamTimeSheetDB.sql")
            End Get
        End Property
        Friend Shared ReadOnly Property TeamTimeSheetDBAzure() As String
            Get
                Return ReadText("TeamTimeSheetDBAzure.sql")
            End Get
        End Property
        Friend Shared ReadOnly Property UpgradeTTODB() As String
            Get
                Return ReadText("UpgradeTTODB.sql")
            End Get
        End Property
        Friend Shared ReadOnly Property UpgradeTTODB_MDB() As String
            Get
                Return ReadText("UpgradeTTODB_MDB.sql")
            End Get
        End Property
    End Class

End Namespace
