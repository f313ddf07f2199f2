Imports System.IO

''' <summary>
''' Files, paths, addresses and processes of the Team Issue Tracker programs.
''' </summary>
Public Module mFileHandling

    ''' <summary>The folder of the running programs (where the sibling exes are).</summary>
    Public Function GetAppFolderPath() As String
        Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>Starts a program of the suite (exe name without ".exe", in the app folder) with its command line.</summary>
    Public Function subExecute(ByVal strExeName As String, Optional ByVal strParameters As String = "") As Boolean
10:     On Error GoTo L0
20:     Dim strPath As String = Path.Combine(GetAppFolderPath(), strExeName & ".exe")
30:     If Not File.Exists(strPath) Then Return False
40:     Return ExecuteShell(strPath, strParameters)
L0:
50:     Call subGlobalErrorHandler(Err, Erl(), "FileHandling.subExecute", strExeName)
        Return False
    End Function

    ''' <summary>Starts a file or program with its arguments; False when it could not be started.</summary>
    Public Function ExecuteShell(ByVal strFile As String, Optional ByVal strArguments As String = "") As Boolean
10:     On Error GoTo L0
20:     Dim psi As New ProcessStartInfo(strFile, strArguments)
30:     psi.UseShellExecute = Not LCase(strFile).EndsWith(".exe")
40:     If Not psi.UseShellExecute AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then
50:         psi.Arguments = """" & strFile & """ " & strArguments
60:         psi.FileName = "mono"
70:     End If
80:     Return Process.Start(psi) IsNot Nothing
L0:
90:     Call subGlobalErrorHandler(Err, Erl(), "FileHandling.ExecuteShell", strFile)
        Return False
    End Function

    ''' <summary>Ends the running processes of the given program names (no ".exe").</summary>
    Public Sub KillAllProcesses(ByVal strProcessName As String)
        On Error Resume Next
        For Each p As Process In Process.GetProcessesByName(strProcessName)
            If p.Id <> Process.GetCurrentProcess.Id Then p.Kill()
        Next
    End Sub

    ''' <summary>Black or white, whichever reads better on the background colour.</summary>
    Public Function IdealTextColor(ByVal bg As Color) As Color
        Dim intLuminance As Integer = CInt(bg.R * 0.299 + bg.G * 0.587 + bg.B * 0.114)
        If 255 - intLuminance < 105 Then Return Color.Black
        Return Color.White
    End Function

    ''' <summary>True for a real date (not empty and after 1900).</summary>
    Public Function IsValidDate(ByVal dteValue As Object) As Boolean
        If dteValue Is Nothing OrElse IsDBNull(dteValue) OrElse Not IsDate(dteValue) Then Return False
        Return Year(CDate(dteValue)) > 1900
    End Function

    ''' <summary>A date value from SharePoint (a Date, or text in the current or invariant culture); Date.MinValue when none.</summary>
    Public Function GetCuluturedDate(ByVal objValue As Object) As Date
        Dim dteValue As Date
        If objValue Is Nothing OrElse IsDBNull(objValue) Then Return Date.MinValue
        If TypeOf objValue Is Date Then Return CDate(objValue).ToLocalTime
        If Date.TryParse(CStr(objValue), dteValue) Then Return dteValue
        If Date.TryParse(CStr(objValue), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dteValue) Then Return dteValue
        Return Date.MinValue
    End Function

    ''' <summary>The address with "http://" in front when it has no scheme (https with blnSecure).</summary>
    Public Function getURLwithHTTP(ByVal strURL As String, ByVal blnSecure As Boolean) As String
        strURL = Trim(strURL & "")
        If strURL = "" Then Return ""
        If InStr(strURL, "://") > 0 Then Return strURL
        Return IIf(blnSecure, "https://", "http://") & strURL
    End Function

    ''' <summary>The site part of a site-and-list address (up to "/Lists/"), without the end slash.</summary>
    Public Function GetRootSiteURL(ByVal strRawSite As String) As String
        Dim intPos As Integer = InStr(1, strRawSite, "/Lists/", CompareMethod.Text)
        If intPos > 0 Then strRawSite = Left(strRawSite, intPos - 1)
        Return fncClearEndSlash(strRawSite)
    End Function

    ''' <summary>Makes relative SiteAssets image addresses in the HTML absolute under strURL.</summary>
    Public Function ReplaceSiteAssetsImage(ByVal strHTML As String, ByVal strURL As String) As String
        Return ReplaceRelativeImage(strHTML, "/SiteAssets/Lists/", strURL)
    End Function

    ''' <summary>Makes relative Shared Documents image addresses in the HTML absolute under strURL.</summary>
    Public Function ReplaceSharedDocumentsImage(ByVal strHTML As String, ByVal strURL As String) As String
        Return ReplaceRelativeImage(strHTML, "/Shared%20Documents/", strURL)
    End Function

    Private Function ReplaceRelativeImage(ByVal strHTML As String, ByVal strPart As String, ByVal strURL As String) As String
        If strHTML Is Nothing Then Return ""
        Return System.Text.RegularExpressions.Regex.Replace(strHTML, "src=([""'])/[^""']*?" & System.Text.RegularExpressions.Regex.Escape(strPart), "src=$1" & strURL, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

End Module
