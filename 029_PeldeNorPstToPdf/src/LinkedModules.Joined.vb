''' <summary>
''' What PST to PDF Converter needs beyond the PST Viewer's file helpers (089's mFileHandling,
''' linked): temp folders, GUIDs and safe copies of the PDF Converter's library (081), the
''' bitness checks of the PST Viewer's mOutlookCode, and the shortening of a folder path.
''' </summary>
Partial Public Module mFileHandling

    Public Function GenerateGUID() As String
        Return PeldeNor.FileToPDFHelper.mFileHandling.GenerateGUID()
    End Function

    Public Function fncGetTempPath() As String
        Return PeldeNor.FileToPDFHelper.mFileHandling.fncGetTempPath()
    End Function

    Public Function GetWindowsTempFolder() As String
        Return PeldeNor.FileToPDFHelper.mFileHandling.GetWindowsTempFolder()
    End Function

    Public Function SafeFileCopy(ByVal SourceFileName As String, ByVal destinationFileName As String) As Boolean
        Return PeldeNor.FileToPDFHelper.mFileHandling.SafeFileCopy(SourceFileName, destinationFileName)
    End Function

    Public Function SafeFileDelete(ByVal FileName As String) As Boolean
        Return PeldeNor.FileToPDFHelper.mFileHandling.SafeFileDelete(FileName)
    End Function

    Public Function GetFileName30characters(ByVal strFileName As String) As String
        Return PeldeNor.FileToPDFHelper.mFileHandling.GetFileName30characters(strFileName)
    End Function

    Public Function IsOutlook64Bit() As Boolean
        Return mOutlookCode.IsOutlook64Bit()
    End Function

    Public Function IsCurrentAppRunningIn64Bit() As Boolean
        Return mOutlookCode.IsCurrentAppRunningIn64Bit()
    End Function

    ''' <summary>
    ''' Shortens a folder path so that it, plus intReserve characters the caller still appends,
    ''' stays within 248 characters (the longest folder path Windows takes).
    ''' </summary>
    Public Function GetTruncatedFullFolderPath(ByVal strFolderPath As String, Optional intReserve As Integer = 0) As String
10:     On Error GoTo L0
20:     strFolderPath = fncClearEndSlash(strFolderPath)
30:     If Len(strFolderPath) + intReserve > 248 Then strFolderPath = Trim(Left(strFolderPath, 248 - intReserve))
40:     Return strFolderPath
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetTruncatedFullFolderPath")
60:     Return strFolderPath
    End Function

End Module

''' <summary>The PST Viewer's mOutlookCode (linked) with the output folder of a PST folder.</summary>
Partial Public Module mOutlookCode
    Public Function CreateFileFolderBasedOnMapiFolderPath(ByVal strMapiFolderPath As String, ByVal strRoot As String) As String
        Return mFileHandling.CreateFileFolderBasedOnMapiFolderPath(strMapiFolderPath, strRoot)
    End Function
End Module

''' <summary>070's mDeriveNameFromOutlookItem (linked) with the prefix of an email's attachment files.</summary>
Partial Public Module mDeriveNameFromOutlookItem
    ''' <summary>The email's valid file name from its subject (as the email's own PDF), "Untitled" without one.</summary>
    Public Function GetDefaultNameForAttachment(ByVal ouiItem As Object) As String
10:     On Error GoTo L0
        Dim strName As String = ""
20:     strName = Trim(fNZ(ouiItem.Subject, VariantType.String))
30:     If strName = "" Then strName = "Untitled"
40:     Return mFileHandling.GetValidWindowsFileName(strName)
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mDeriveNameFromOutlookItem.GetDefaultNameForAttachment")
60:     Return "Untitled"
    End Function
End Module
