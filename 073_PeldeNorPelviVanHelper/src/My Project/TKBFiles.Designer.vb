Namespace My.Resources
    ''' <summary>
    ''' The database templates: PelviVanSettings (the Access database, as its schema script),
    ''' TeamKBDB and TeamKBDBAzure (the SQL Server / Azure table scripts, commands split by SPLIT).
    ''' </summary>
    Friend Module TKBFiles
        Private Function ReadBytes(ByVal strName As String) As Byte()
            Using s As System.IO.Stream = GetType(TKBFiles).Assembly.GetManifestResourceStream(strName)
                Using ms As New System.IO.MemoryStream
                    s.CopyTo(ms)
                    Return ms.ToArray()
                End Using
            End Using
        End Function

        Friend ReadOnly Property PelviVanSettings As Byte()
            Get
                Return ReadBytes("PelviVanSettings.sql")
            End Get
        End Property

        Friend ReadOnly Property TeamKBDB As String
            Get
                Return System.Text.Encoding.UTF8.GetString(ReadBytes("TeamKBDB.sql"))
            End Get
        End Property

        Friend ReadOnly Property TeamKBDBAzure As String
            Get
                Return TeamKBDB
            End Get
        End Property
    End Module
End Namespace
