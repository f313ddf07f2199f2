Imports GemBox.Pdf
Imports GemBox.Pdf.Security
Imports PeldeNor.PdfProtectHelper

''' <summary>
''' The protect job: applies a security profile (open password, permissions password and the
''' allowed actions) to a PDF and writes the encrypted copy.
''' </summary>
Public Module mProtect

    ''' <summary>
    ''' True when the profile sets a password that will be applied: a profile with neither an open
    ''' nor a permissions password protects nothing.
    ''' </summary>
    Public Function IsPasswordApplied(ByVal PDFSecurity As mSecurityWatermark.sPDFSecurity) As Boolean
        Return (PDFSecurity.blnOpenPassword AndAlso If(PDFSecurity.strOpenPassword, "") <> "") OrElse
               (PDFSecurity.blnPermissionsPassword AndAlso If(PDFSecurity.strPermissionsPassword, "") <> "")
    End Function

    ''' <summary>
    ''' The allowed actions of a profile as PDF permission bits. Restrictions apply only with a
    ''' permissions password; without one everything is allowed.
    ''' </summary>
    Public Function GetPermissions(ByVal PDFSecurity As mSecurityWatermark.sPDFSecurity) As PdfUserAccessPermissions
        Dim perm As PdfUserAccessPermissions = PdfUserAccessPermissions.None
        If PDFSecurity.blnAllowPrinting Then perm = perm Or PdfUserAccessPermissions.Print Or PdfUserAccessPermissions.HighQualityPrint
        If PDFSecurity.blnAllowChanges Then perm = perm Or PdfUserAccessPermissions.ModifyContent
        If PDFSecurity.blnAllowCopy Then perm = perm Or PdfUserAccessPermissions.CopyContent
        If PDFSecurity.blnAllowAnnotation Then perm = perm Or PdfUserAccessPermissions.ModifyAnnotations
        If PDFSecurity.blnAllowAssembly Then perm = perm Or PdfUserAccessPermissions.AssembleDocument
        If PDFSecurity.blnAllowAccessibility Then perm = perm Or PdfUserAccessPermissions.CopyContentForAccessibility
        If PDFSecurity.blnAllowFormFilling Then perm = perm Or PdfUserAccessPermissions.FillForm
        Return perm
    End Function

    ''' <summary>
    ''' Writes strOutputFile: strSourceFile encrypted with the profile's passwords and permissions.
    ''' The source is read whole first, so the output may replace it later. Returns False (nothing
    ''' written) when the profile sets no password or the source cannot be read.
    ''' </summary>
    Public Function ProtectPdfFile(ByVal strSourceFile As String, ByVal strOutputFile As String, ByVal PDFSecurity As mSecurityWatermark.sPDFSecurity) As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim objDocument As PdfDocument = Nothing
30:     Dim objEncryption As PdfPasswordEncryption

40:     If Not IsPasswordApplied(PDFSecurity) Then Return False

50:     objDocument = PdfDocument.Load(strSourceFile)
60:     objEncryption = objDocument.SaveOptions.SetPasswordEncryption()

70:     If PDFSecurity.blnOpenPassword Then
80:         objEncryption.DocumentOpenPassword = If(PDFSecurity.strOpenPassword, "")
90:     End If
100:    If PDFSecurity.blnPermissionsPassword AndAlso If(PDFSecurity.strPermissionsPassword, "") <> "" Then
110:        objEncryption.PermissionsPassword = PDFSecurity.strPermissionsPassword
120:        objEncryption.Permissions = GetPermissions(PDFSecurity)
130:    End If

140:    objDocument.Save(strOutputFile)
150:    objDocument.Close()
160:    Return True

ErrorHandler:
170:    If Not objDocument Is Nothing Then objDocument.Close()
180:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mProtect.ProtectPdfFile")
190:    Return False
    End Function

    ''' <summary>"C:\a\b.pdf.tmp" gives "C:\a\b.pdf"; a name without ".tmp" is returned as is.</summary>
    Public Function GetPdfNameWithoutTMP(ByVal strFile As String) As String
        If strFile.EndsWith(".tmp", StringComparison.OrdinalIgnoreCase) Then Return strFile.Substring(0, strFile.Length - 4)
        Return strFile
    End Function

End Module
