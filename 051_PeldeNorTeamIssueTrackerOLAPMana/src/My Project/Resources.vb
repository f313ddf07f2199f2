Namespace My.Resources

    ''' <summary>
    ''' The OLAP manager's resources (the .resx is absent): the form's images as blank placeholders,
    ''' and the schema script of the statistics database template.
    ''' </summary>
    Public Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(16, 16)
        End Function
        Public ReadOnly Property site As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Public ReadOnly Property statistics As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Public ReadOnly Property shutdown As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property

        ''' <summary>Resources\OLAP.sql: the Jet schema script of tblTable.</summary>
        Public ReadOnly Property OLAPSchema As String
            Get
                Using s As System.IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("PeldeNor.TeamIssueTrackerOLAPManager.OLAP.sql")
                    Using r As New System.IO.StreamReader(s)
                        Return r.ReadToEnd()
                    End Using
                End Using
            End Get
        End Property
    End Module

End Namespace
