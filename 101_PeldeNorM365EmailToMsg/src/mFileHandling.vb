''' <summary>
''' File, path and shell helpers of the Microsoft 365 e-mail converters (preview, attachments,
''' licence and vendor pages).
''' </summary>
Public Module mFileHandling

    Public Sub ExecuteShell(ByVal strFileorURL As String, Optional ByVal strParameters As String = "")
10:     On Error GoTo L0
20:     System.Diagnostics.Process.Start(strFileorURL, strParameters)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.ExecuteShell")
    End Sub

    Public Function GetAppFolderPath() As String
10:     On Error GoTo L0
20:     Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
L0:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetAppFolderPath")
    End Function

    ''' <summary>A random name of letters and digits of the given length.</summary>
    Public Function GenerateRandomString(ByVal lngLength As Integer) As String
10:     On Error GoTo L0
20:     Const CHARS As String = "abcdefghijklmnopqrstuvwxyz0123456789"
30:     Dim objRandom As New Random(Guid.NewGuid().GetHashCode())
40:     Dim sb As New System.Text.StringBuilder
50:     For i As Integer = 1 To lngLength
60:         sb.Append(CHARS(objRandom.Next(CHARS.Length)))
70:     Next
80:     Return sb.ToString
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GenerateRandomString")
    End Function

    ''' <summary>The file name of a path: "C:\a\b.pdf" gives "b.pdf".</summary>
    Public Function GetFileName(ByVal strFullPath As String) As String
10:     On Error GoTo L0
20:     Return Mid(strFullPath & "", Math.Max(InStrRev(strFullPath & "", "\"), InStrRev(strFullPath & "", "/")) + 1)
L0:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileName")
    End Function

    ''' <summary>Everything up to and including the last slash: "C:\a\b.msg" gives "C:\a\".</summary>
    Public Function fncGetFolderPath(ByVal strFilePath As String) As String
10:     On Error Resume Next
20:     fncGetFolderPath = Left(strFilePath, Math.Max(InStrRev(strFilePath, "\"), InStrRev(strFilePath, "/")))
30:     Err.Clear()
    End Function

    ''' <summary>The extension with its dot: "a.b.pdf" gives ".pdf"; "" when there is none.</summary>
    Public Function GetExtensionNameFromFileName(ByVal strFileName As String) As String
10:     On Error GoTo L0
20:     Dim strName As String = GetFileName(strFileName)
30:     Dim intDot As Integer = InStrRev(strName, ".")
40:     If intDot = 0 Then Return ""
50:     Return Mid(strName, intDot)
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetExtensionNameFromFileName")
    End Function

    ''' <summary>The extension without its dot: "a.pdf" gives "pdf".</summary>
    Public Function GetExtensionNameWithoutDotFromFileName(ByVal strFileName As String) As String
        Return Replace(GetExtensionNameFromFileName(strFileName), ".", "", 1, 1)
    End Function

    ''' <summary>The path without its extension: "D:\a\b.msg" gives "D:\a\b".</summary>
    Public Function GetFilePathWithoutExtension(ByVal strFileName As String) As String
10:     On Error GoTo L0
20:     Dim strExtension As String = GetExtensionNameFromFileName(strFileName)
30:     Return Left(strFileName, Len(strFileName) - Len(strExtension))
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFilePathWithoutExtension")
    End Function

    ''' <summary>
    ''' A free path for the file: the path itself when no file is there, else "name (1).ext",
    ''' "name (2).ext" and so on.
    ''' </summary>
    Public Function GetFileNamePathWithoutOverwriting(ByVal strSavedFilePath As String) As String
10:     On Error GoTo L0
20:     If Not File.Exists(strSavedFilePath) Then Return strSavedFilePath
30:     Dim strBase As String = GetFilePathWithoutExtension(strSavedFilePath)
40:     Dim strExtension As String = GetExtensionNameFromFileName(strSavedFilePath)
50:     Dim i As Integer = 1
60:     Do While File.Exists(strBase & " (" & i & ")" & strExtension)
70:         i += 1
80:     Loop
90:     Return strBase & " (" & i & ")" & strExtension
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileNamePathWithoutOverwriting")
    End Function

    ''' <summary>The text before the last occurrence of the phrase: ("a.pdf (2 KB)", " (") gives "a.pdf".</summary>
    Public Function GetContentBeforePhraseRev(ByVal strText As String, ByVal strPhrase As String) As String
10:     On Error GoTo L0
20:     Dim intPlace As Integer = InStrRev(strText & "", strPhrase)
30:     If intPlace = 0 Then Return strText
40:     Return Left(strText, intPlace - 1)
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetContentBeforePhraseRev")
    End Function

    ''' <summary>Deletes the file without asking; a file that is not there is no error.</summary>
    Public Sub DeleteFileIOWithoutConfirmation(ByVal strFile As String)
10:     On Error GoTo L0
20:     If File.Exists(strFile) Then File.Delete(strFile)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.DeleteFileIOWithoutConfirmation")
    End Sub

    ''' <summary>This program's temporary folder for opened attachments, made when missing; ends with "\".</summary>
    Public Function GetWindowsTempPTPCSubFolder() As String
10:     On Error GoTo L0
20:     Dim strFolder As String = Path.Combine(Path.GetTempPath(), "PeldeNor.M365", "Attachments")
30:     If Not Directory.Exists(strFolder) Then Directory.CreateDirectory(strFolder)
40:     Return strFolder & "\"
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetWindowsTempPTPCSubFolder")
    End Function

    ''' <summary>
    ''' Releases a COM object; for the .NET objects passed here, it only drops the reference.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object, Optional ByVal blnGCCollect As Boolean = True) As Integer
10:     On Error Resume Next
20:     If objCOM IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(objCOM) Then
30:         System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
40:         If blnGCCollect Then GC.Collect()
50:     End If
60:     objCOM = Nothing
70:     Err.Clear()
    End Function

    ''' <summary>
    ''' A date written as text: the current culture first, then the culture's short date pattern;
    ''' an empty text gives the default Date.
    ''' </summary>
    Public Function GetCuluturedDate(strDateString As String) As DateTime
10:     On Error GoTo L1
20:     If strDateString = "" Then Exit Function
30:     Dim dtSpecified As Date
40:     If Date.TryParse(strDateString, dtSpecified) Then Return dtSpecified
50:     Dim strFormat As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
60:     If strFormat = "" Then strFormat = "M/d/yyyy"
70:     Return Date.ParseExact(strDateString, strFormat, System.Globalization.DateTimeFormatInfo.InvariantInfo)
L1:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetCuluturedDate")
    End Function

    ''' <summary>
    ''' Keeps at most 250 characters of a path without extension, so that an extension and a
    ''' counter still fit in the 260-character path limit.
    ''' </summary>
    Public Function GetFileName250characters(ByVal strFileName As String) As String
        If Len(strFileName) > 250 Then Return Left(strFileName, 250)
        Return strFileName
    End Function

    ''' <summary>The menu's top-left corner goes to the button's bottom-left corner on screen.</summary>
    Public Sub ShowPopUpMenuButton(ByVal mnu As ContextMenuStrip, ByVal btn As Button)
        On Error Resume Next
        mnu.Show(btn.PointToScreen(New Point(0, btn.Height)))
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Creates below strDestinationFolder one folder for each part of strFolderPath, without the
    ''' item counts the tree shows and with characters a file name cannot hold replaced, and
    ''' returns the deepest: "me@x.com\Inbox (2)\Projects (1)" under "D:\out" gives
    ''' "D:\out\me@x.com\Inbox\Projects".
    ''' </summary>
    Public Function CreateFolderForMailboxFolder(ByVal strFolderPath As String, ByVal strDestinationFolder As String) As String
10:     On Error GoTo L0
20:     Dim strResult As String = fncClearEndSlash(strDestinationFolder)
30:     For Each strPart As String In Split(Replace(strFolderPath, "/", "\"), "\")
40:         strPart = System.Text.RegularExpressions.Regex.Replace(strPart, "\s\(\d+\)$", "")
50:         For Each c As Char In Path.GetInvalidFileNameChars()
60:             strPart = Replace(strPart, c, "_")
70:         Next
80:         If Trim(strPart) <> "" Then strResult = Path.Combine(strResult, Trim(strPart))
90:     Next
100:    If Not Directory.Exists(strResult) Then Directory.CreateDirectory(strResult)
110:    Return strResult
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.CreateFolderForMailboxFolder")
    End Function

End Module
