''' <summary>
''' File, folder, date and text helpers of the issue tracker: temp files, file names, dates as the
''' user's culture writes them, and image links of SharePoint pages.
''' </summary>
Public Module mFileHandling

    ''' <summary>The user's temp folder, without a closing backslash.</summary>
    Public Function fncGetTempPath() As String
        Return fncClearEndSlash(IO.Path.GetTempPath())
    End Function

    ''' <summary>A new file name in the temp folder (the file is not created).</summary>
    Public Function GetTempFullFilePath(Optional ByVal strExtension As String = ".tmp") As String
        Return IO.Path.Combine(fncGetTempPath(), GenerateRandomString(8) & strExtension)
    End Function

    ''' <summary>intLength random letters and digits.</summary>
    Public Function GenerateRandomString(ByVal intLength As Integer) As String
        Const CHARS As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        Dim sb As New System.Text.StringBuilder
        Dim rnd As New Random(Guid.NewGuid.GetHashCode)
        For i As Integer = 1 To intLength
            sb.Append(CHARS(rnd.Next(CHARS.Length)))
        Next
        Return sb.ToString
    End Function

    ''' <summary>"C:\a\b.txt" (or "/a/b.txt", or an address) gives "b.txt".</summary>
    Public Function fncGetFileName(ByVal strPath As String) As String
        Dim intPos As Integer = Math.Max(InStrRev(strPath & "", "\"), InStrRev(strPath & "", "/"))
        Return Mid(strPath & "", intPos + 1)
    End Function

    ''' <summary>"C:\a\b.txt" gives "C:\a".</summary>
    Public Function fncGetFolderPath(ByVal strPath As String) As String
        Dim intPos As Integer = Math.Max(InStrRev(strPath & "", "\"), InStrRev(strPath & "", "/"))
        If intPos = 0 Then Return ""
        Return Left(strPath, intPos - 1)
    End Function

    Public Function GetFileNameWithoutExtension(ByVal strPath As String) As String
        Return Left(strPath, Len(strPath) - Len(IO.Path.GetExtension(fncGetFileName(strPath)))) ' the folder stays: callers add the new extension
    End Function

    ''' <summary>"report.XLSX" gives "XLSX"; no extension gives "".</summary>
    Public Function GetExtensionNameWithoutDotFromFileName(ByVal strPath As String) As String
        Return IO.Path.GetExtension(fncGetFileName(strPath)).TrimStart("."c)
    End Function

    Public Function IsImageFile(ByVal strFileName As String) As Boolean
        Select Case LCase(GetExtensionNameWithoutDotFromFileName(strFileName))
            Case "jpg", "jpeg", "png", "gif", "bmp", "tif", "tiff", "ico", "emz", "wmz", "svg"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>True for a date that is set (not empty, not the year 1 or 4501 "none" date).</summary>
    Public Function IsValidDate(ByVal varDate As Object) As Boolean
        On Error GoTo ErrorHandler
        Dim dt As Date
10:     If varDate Is Nothing OrElse IsDBNull(varDate) Then Return False
20:     If Not IsDate(varDate) Then Return False
30:     dt = CDate(varDate)
40:     Return dt.Year > 1900 And dt.Year < 4500
ErrorHandler:
        Return False
    End Function

    ''' <summary>
    ''' A date written in the user's culture, or else in the invariant or ISO form; Date.MinValue
    ''' when the text is no date.
    ''' </summary>
    Public Function GetCuluturedDate(ByVal varDate As Object) As Date
        Dim dt As Date
        If varDate Is Nothing OrElse IsDBNull(varDate) Then Return Date.MinValue
        If TypeOf varDate Is Date Then Return CDate(varDate)
        Dim strDate As String = CStr(varDate)
        If Date.TryParse(strDate, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dt) Then Return dt
        If Date.TryParse(strDate, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dt) Then Return dt
        Return Date.MinValue
    End Function

    ''' <summary>SharePoint keeps at most 255 characters in a single line of text: the first 250.</summary>
    Public Function Get250CharactersLimitValue(ByVal strValue As Object) As String
        Dim strText As String = CStr(fncNZ(strValue, VariantType.String))
        If Len(strText) > 250 Then Return Left(strText, 250)
        Return strText
    End Function

    ''' <summary>"someone@contoso.com" gives "contoso.com".</summary>
    Public Function ExtractDomainFromEmail(ByVal strEmail As String) As String
        Dim intPos As Integer = InStr(strEmail & "", "@")
        If intPos = 0 Then Return ""
        Return Trim(Mid(strEmail, intPos + 1))
    End Function

    ''' <summary>"http://server/sites/team" gives "http://server/".</summary>
    Public Function GetRootSiteURL(ByVal strSiteURL As String) As String
        Dim intPos As Integer = InStr(9, strSiteURL & "", "/")
        If intPos > 0 Then Return Left(strSiteURL, intPos)
        Return strSiteURL & ""
    End Function

    ''' <summary>
    ''' The day of the month. The project imports System.Windows.Forms, whose Day enumeration would
    ''' otherwise hide Visual Basic's Day function from the code's Day(date) calls.
    ''' </summary>
    Public Function Day(ByVal dtDate As Date) As Integer
        Return DateAndTime.Day(dtDate)
    End Function

    ''' <summary>"\\Mailbox - Ann\Inbox\Done" gives "Inbox\Done" (the path inside its store).</summary>
    Public Function fncGetOutlookFolderPatMinusStoreName(ByVal strFolderPath As String) As String
        Dim strPath As String = (strFolderPath & "").TrimStart("\"c)
        Dim intPos As Integer = InStr(strPath, "\")
        If intPos = 0 Then Return ""
        Return Mid(strPath, intPos + 1)
    End Function

    ''' <summary>The HTML between the body tags (the whole text when it has no body tag).</summary>
    Public Function GetContentBetweenHTMLBodyTags(ByVal strHTML As String) As String
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(strHTML & "", "<body[^>]*>(.*)</body>", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
        If m.Success Then Return m.Groups(1).Value
        Return strHTML & ""
    End Function

    ''' <summary>An address with "http://" before it when it has no scheme yet.</summary>
    Public Function getURLwithHTTP(ByVal strURL As String, Optional ByVal blnHttps As Boolean = False) As String
        Dim strTemp As String = Trim(strURL & "")
        If strTemp = "" Then Return ""
        If LCase(strTemp).StartsWith("http://") Or LCase(strTemp).StartsWith("https://") Then Return strTemp
        Return IIf(blnHttps, "https://", "http://") & strTemp
    End Function

    ''' <summary>Opens a file or an address with the program the system gives it.</summary>
    Public Sub ExecuteShell(ByVal strCommand As String, Optional ByVal strArguments As String = "")
        On Error GoTo ErrorHandler
10:     If strArguments = "" Then
20:         Process.Start(strCommand)
30:     Else
40:         Process.Start(strCommand, strArguments)
50:     End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "FileHandling.ExecuteShell", strCommand)
    End Sub

    ''' <summary>
    ''' Image links of a page body relative to the server ("/sites/x/Shared%20Documents/a.png")
    ''' become full addresses under strLibraryURL.
    ''' </summary>
    Public Function ReplaceSharedDocumentsImage(ByVal strHTMLBody As String, ByVal strLibraryURL As String) As String
        Return ReplaceRelativeImageLinks(strHTMLBody, "Shared%20Documents/", strLibraryURL)
    End Function

    ''' <summary>As ReplaceSharedDocumentsImage, for images kept in SiteAssets/Lists.</summary>
    Public Function ReplaceSiteAssetsImage(ByVal strHTMLBody As String, ByVal strAssetsURL As String) As String
        Return ReplaceRelativeImageLinks(strHTMLBody, "SiteAssets/Lists/", strAssetsURL)
    End Function

    Private Function ReplaceRelativeImageLinks(ByVal strHTMLBody As String, ByVal strSegment As String, ByVal strBaseURL As String) As String
        If strHTMLBody Is Nothing Then Return ""
        Dim rx As New System.Text.RegularExpressions.Regex("(src\s*=\s*[""'])/[^""']*?" & System.Text.RegularExpressions.Regex.Escape(strSegment), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Return rx.Replace(strHTMLBody, "$1" & strBaseURL.Replace("$", "$$"))
    End Function

    ''' <summary>The folder of the running programs (where the sibling exes are).</summary>
    Public Function GetAppFolderPath() As String
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>
    ''' Starts a program of the family (exe name without ".exe", in the app folder) with its
    ''' "|"-separated command line; under Mono the exe runs through mono. False when it is absent.
    ''' </summary>
    Public Function subExecute(ByVal strExeName As String, Optional ByVal strParameters As String = "") As Boolean
10:     On Error GoTo L0
20:     Dim strPath As String = System.IO.Path.Combine(GetAppFolderPath(), strExeName & ".exe")
30:     If Not System.IO.File.Exists(strPath) Then Return False
40:     Dim psi As New ProcessStartInfo(strPath, strParameters)
50:     psi.UseShellExecute = False
60:     If Type.GetType("Mono.Runtime") IsNot Nothing Then
70:         psi.Arguments = """" & strPath & """ " & strParameters
80:         psi.FileName = "mono"
90:     End If
100:    Return Process.Start(psi) IsNot Nothing
L0:
110:    Call subGlobalErrorHandler(Err, Erl(), "FileHandling.subExecute", strExeName)
        Return False
    End Function

    ''' <summary>
    ''' Ends the running processes of the given program name (no ".exe"); under Mono a program runs
    ''' as "mono", and the family's own is known by the exe of the app folder on its command line.
    ''' </summary>
    Public Sub KillAllProcesses(ByVal strProcessName As String)
        On Error Resume Next
        For Each p As Process In Process.GetProcessesByName(strProcessName)
            If p.Id <> Process.GetCurrentProcess.Id Then p.Kill()
        Next
        If Type.GetType("Mono.Runtime") Is Nothing Then Exit Sub
        For Each p As Process In Process.GetProcesses()
            If p.Id <> Process.GetCurrentProcess.Id AndAlso p.ProcessName.StartsWith("mono") Then
                Dim strCmd As String = System.IO.File.ReadAllText("/proc/" & p.Id & "/cmdline")
                If InStr(strCmd, System.IO.Path.Combine(GetAppFolderPath(), strProcessName & ".exe") & ChrW(0), CompareMethod.Text) > 0 Then p.Kill()
            End If
        Next
    End Sub

    ''' <summary>Black or white, whichever reads better on the background colour.</summary>
    Public Function IdealTextColor(ByVal bg As Color) As Color
        Dim intLuminance As Integer = CInt(bg.R * 0.299 + bg.G * 0.587 + bg.B * 0.114)
        If 255 - intLuminance < 105 Then Return Color.Black
        Return Color.White
    End Function

End Module
