Namespace My.Resources

    ''' <summary>
    ''' The library's resources: OSO is the empty OLAP statistics database (a Jet schema script,
    ''' built into a database by the OleDb layer when first opened).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Friend ReadOnly Property OSO() As Byte()
            Get
                Using s As Global.System.IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("PeldeNor.OLAP.Helper.OSO.sql")
                    Dim ms As New Global.System.IO.MemoryStream
                    s.CopyTo(ms)
                    Return ms.ToArray()
                End Using
            End Get
        End Property
    End Module
End Namespace
