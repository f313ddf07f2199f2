''' <summary>
''' Opens the user manual and the product's web pages by passing a file path or web address to
''' mFileHandling.ExecuteShell. The manual is looked for first in the application folder and then in
''' its parent folder, and nothing is opened if neither copy exists.
''' </summary>
Public Module mUrl
#Region "Functions"
    ''' <summary>
    ''' The first path is for a manual next to the executable. The second removes the trailing
    ''' slash, takes the parent folder and looks one level up.
    ''' </summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo ErrorHandler
        'Check if the file exists at the getAppFolderPath 
20:     Dim strNewFileName As String
        'Check if the file exists at the getAppFolderPath - Development
30:     strNewFileName = mFileHandling.fncClearEndSlash(mFileHandling.GetAppFolderPath()) & "\PdfOrganizerManual.pdf"
40:     If Not My.Computer.FileSystem.FileExists(strNewFileName) Then
            'Check if the file exists at the getAppFolderPath - Production
50:         strNewFileName = mFileHandling.fncClearEndSlash(mWordAutomation.GetParentFolderFromChildFolderPath(mFileHandling.fncClearEndSlash(mFileHandling.GetAppFolderPath()))) & "\PdfOrganizerManual.pdf"
60:     End If
70:     If My.Computer.FileSystem.FileExists(strNewFileName) Then
80:         mFileHandling.ExecuteShell(strNewFileName, "")
90:     End If
100:    Exit Sub
ErrorHandler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.cmdHelpTopics.Click")
    End Sub
    ''' <summary>
    ''' Each of these subs passes a fixed web address and empty arguments to ExecuteShell and has no
    ''' error handling of its own.
    ''' </summary>
    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.peldenor.example/pdf-organizer/purchase/", "")
    End Sub
    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.peldenor.example/pdf-organizer-for-windows/", "")
    End Sub
    Public Sub CompanyUrl()
        mFileHandling.ExecuteShell("https://www.peldenor.example/", "")
    End Sub
    Public Sub DownloadUrl()
        mFileHandling.ExecuteShell("https://www.peldenor.example/pdf-organizer/download-setup/", "")
    End Sub
    Public Sub KbUrl()
        mFileHandling.ExecuteShell("https://www.peldenor.example/kb/category/pdf-organizer/", "")
    End Sub
#End Region
End Module
