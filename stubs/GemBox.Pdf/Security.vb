' Stand-in for GemBox.Pdf.Security: password encryption settings, applied by PDFsharp 6.2.4 on save (AES 128).
Namespace GemBox.Pdf.Security

    ''' <summary>PDF user access permission bits (PDF reference, table of the /P entry).</summary>
    <Flags>
    Public Enum PdfUserAccessPermissions
        None = 0
        Print = 4
        ModifyContent = 8
        CopyContent = 16
        ModifyAnnotations = 32
        FillForm = 256
        CopyContentForAccessibility = 512
        AssembleDocument = 1024
        HighQualityPrint = 2048
    End Enum

    ''' <summary>Thrown by PdfDocument.Load when an encrypted file gets no valid password.</summary>
    Public Class InvalidPdfPasswordException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>Encryption of a document as it is saved.</summary>
    Public Class PdfEncryption
    End Class

    Public Class PdfPasswordEncryption
        Inherits PdfEncryption
        Public Property DocumentOpenPassword As String = ""
        Public Property PermissionsPassword As String = ""
        Public Property Permissions As PdfUserAccessPermissions = CType(&HF3C, PdfUserAccessPermissions)
    End Class

End Namespace
