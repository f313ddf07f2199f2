' Stand-in for GemBox.Presentation: PresentationDocument (load, save as PDF or another format).
' The file is kept as loaded; saving hands on to Debian's LibreOffice (soffice --convert-to).
Imports System.IO
Imports GemBox.Common

Namespace GemBox.Presentation

    Public NotInheritable Class ComponentInfo
        ''' <summary>Accepts the key and changes nothing.</summary>
        Public Shared Sub SetLicense(ByVal serialKey As String)
        End Sub
    End Class

    Public Enum PdfConformanceLevel
        None = 0
        PdfA1a = 1
        PdfA1b = 2
        PdfA2a = 3
        PdfA2b = 4
        PdfA2u = 5
        PdfA3a = 6
        PdfA3b = 7
        PdfA3u = 8
    End Enum

    Public Class LoadOptions
        Friend Ext As String
        Friend Sub New(ByVal ext As String)
            Me.Ext = ext
        End Sub
        Public Shared ReadOnly Property Pptx As LoadOptions = New LoadOptions(".pptx")
        Public Shared ReadOnly Property Ppt As LoadOptions = New LoadOptions(".ppt")
    End Class

    Public Class SaveOptions
    End Class

    Public Class PdfSaveOptions
        Inherits SaveOptions
        Public Property ConformanceLevel As PdfConformanceLevel = PdfConformanceLevel.None
        Public Property ImageDpi As Integer = 300
    End Class

    Public Class PresentationDocument
        Private ReadOnly _data As Byte()
        Private ReadOnly _ext As String

        Private Sub New(ByVal data As Byte(), ByVal ext As String)
            _data = data
            _ext = ext
        End Sub

        Public Shared Function Load(ByVal path As String) As PresentationDocument
            Return Load(path, Nothing)
        End Function

        ''' <summary>Reads the file; a file that is not a presentation of the named kind is refused.</summary>
        Public Shared Function Load(ByVal path As String, ByVal options As LoadOptions) As PresentationDocument
            path = SOffice.NativePath(path)
            If Not File.Exists(path) Then Throw New FileNotFoundException("File not found: " & path)
            Dim data As Byte() = File.ReadAllBytes(path)
            Dim ext As String = If(options IsNot Nothing, options.Ext, IO.Path.GetExtension(path).ToLowerInvariant())
            Dim isZip As Boolean = data.Length > 4 AndAlso data(0) = &H50 AndAlso data(1) = &H4B
            Dim isOle As Boolean = data.Length > 8 AndAlso data(0) = &HD0 AndAlso data(1) = &HCF
            If (ext = ".pptx" AndAlso Not isZip) OrElse (ext = ".ppt" AndAlso Not isOle) Then
                Throw New InvalidDataException("The file is not a " & ext & " presentation: " & path)
            End If
            Return New PresentationDocument(data, ext)
        End Function

        Public Sub Save(ByVal path As String)
            If IO.Path.GetExtension(path).ToLowerInvariant() = ".pdf" Then
                Save(path, New PdfSaveOptions())
            Else
                Save(path, New SaveOptions())
            End If
        End Sub

        Public Sub Save(ByVal path As String, ByVal options As SaveOptions)
            path = SOffice.NativePath(path)
            Dim tmp As String = SOffice.TempFile(_ext)
            File.WriteAllBytes(tmp, _data)
            Try
                Dim pdf = TryCast(options, PdfSaveOptions)
                Dim ext As String = IO.Path.GetExtension(path).ToLowerInvariant()
                If pdf Is Nothing AndAlso ext = _ext Then
                    File.Copy(tmp, path, True)
                    Exit Sub
                End If
                Dim filter As String = If(pdf IsNot Nothing OrElse ext = ".pdf",
                    SOffice.PdfFilter("impress", If(pdf IsNot Nothing, CInt(pdf.ConformanceLevel), 0)), ext.TrimStart("."c))
                SOffice.Convert(tmp, path, filter)
            Finally
                Try : File.Delete(tmp) : Catch : End Try
            End Try
        End Sub
    End Class

End Namespace
