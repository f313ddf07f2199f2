' The project's second resource file (My Project/files.resx): art the main window falls back on.
Namespace My.Resources
    Friend Module files
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("PeldeNor.PdfPageInserter.files", GetType(files).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>Blank icon for a file type whose shell icon cannot be had.</summary>
        Friend ReadOnly Property blank() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("blank"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
