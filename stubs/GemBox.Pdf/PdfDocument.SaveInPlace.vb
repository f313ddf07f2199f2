' Stand-in for GemBox.Pdf (PdfDocument.Save() with no path), added for 089 PstViewer: a document
' loaded from a file is saved back into that file (through the stand-in's own Save(path)).
Namespace GemBox.Pdf
    Partial Public Class PdfDocument
        ''' <summary>The file Load(path) read the document from; "" for a new or stream-loaded document.</summary>
        Friend LoadedPath As String = ""

        Public Sub Save()
            If String.IsNullOrEmpty(LoadedPath) Then Throw New InvalidOperationException("The document was not loaded from a file; give the path to save to.")
            Save(LoadedPath)
        End Sub
    End Class
End Namespace
