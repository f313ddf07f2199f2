''' <summary>
''' File, path, temporary-file and progress helpers of the Exchange Mailbox to MBOX Converter.
''' </summary>
Public Module mFileHandling

    ''' <summary>
    ''' Progress sent by the exports to fProgress: the text, the count it runs to, which bar it
    ''' moves (folder, e-mail or attachment), and the mailbox and e-mail captions (empty = keep).
    ''' </summary>
    Public Structure ControlWithText
        Public Enum eStatusBar
            eFolder = 0
            eEmail = 1
            eAttachment = 2
        End Enum

        Public Text As String
        Public Maximum As Integer
        Public InnerProgressBar As eStatusBar
        Public PstName As String
        Public EmailName As String

        Public Sub New(ByVal text As String, ByVal max As Integer, ByVal bar As eStatusBar, ByVal strPstName As String, ByVal strEmailName As String)
            Me.Text = text
            Me.Maximum = max
            Me.InnerProgressBar = bar
            Me.PstName = strPstName
            Me.EmailName = strEmailName
        End Sub
    End Structure

    ''' <summary>
    ''' A free path for the file: the path itself when no file is there, else "name (1).ext",
    ''' "name (2).ext" and so on. The path is only checked, not reserved.
    ''' </summary>
    Public Function GetFileNamePathWithoutOverwriting(ByVal strSavedFilePath As String) As String
10:     On Error GoTo L0
20:     If Not File.Exists(strSavedFilePath) Then Return strSavedFilePath
30:     Dim strFolder As String = Path.GetDirectoryName(strSavedFilePath)
40:     Dim strName As String = Path.GetFileNameWithoutExtension(strSavedFilePath)
50:     Dim strExtension As String = Path.GetExtension(strSavedFilePath)
60:     Dim i As Integer = 1
70:     Do While File.Exists(Path.Combine(strFolder, strName & " (" & i & ")" & strExtension))
80:         i += 1
90:     Loop
100:    Return Path.Combine(strFolder, strName & " (" & i & ")" & strExtension)
L0:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileNamePathWithoutOverwriting")
    End Function

    Public Function GetAppFolderPath() As String
10:     On Error GoTo L0
        ' Location is a plain local path on every platform (a CodeBase URL loses the root "/").
20:     Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
L0:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetAppFolderPath")
    End Function

    Public Sub ExecuteShell(ByVal strFileorURL As String, Optional ByVal strParameters As String = "")
10:     On Error GoTo L0
20:     System.Diagnostics.Process.Start(strFileorURL, strParameters)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.ExecuteShell")
    End Sub

    ''' <summary>
    ''' The last part of a path: "C:\a\b\" gives "b", "Inbox/Projects" gives "Projects"; with no
    ''' slash the whole string is returned.
    ''' </summary>
    Public Function GetFolderNameFromPath(ByVal strFolderPathTemp As String) As String
10:     On Error Resume Next
20:     Dim strFolderPath As String = fncClearEndSlash(strFolderPathTemp)
30:     Dim lngPlace As Integer = Math.Max(InStrRev(strFolderPath, "\"), InStrRev(strFolderPath, "/"))
40:     GetFolderNameFromPath = Mid(strFolderPath, lngPlace + 1)
50:     Err.Clear()
    End Function

    ''' <summary>Everything up to and including the last slash: "C:\a\b.mbox" gives "C:\a\".</summary>
    Public Function fncGetFolderPath(ByVal strFilePath As String) As String
10:     On Error Resume Next
20:     Dim lngPlace As Integer = Math.Max(InStrRev(strFilePath, "\"), InStrRev(strFilePath, "/"))
30:     fncGetFolderPath = Left(strFilePath, lngPlace)
40:     Err.Clear()
    End Function

    ''' <summary>
    ''' Removes square and round brackets of a folder name, which the name of the MBOX file does
    ''' not keep: "[Archive] (old)" gives "Archive old".
    ''' </summary>
    Public Function RemoveBracketsFromName(ByVal strName As String) As String
10:     On Error GoTo L0
20:     Dim strResult As String = strName & ""
30:     For Each strBracket As String In New String() {"[", "]", "(", ")"}
40:         strResult = Replace(strResult, strBracket, "")
50:     Next
60:     Return Trim(strResult)
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.RemoveBracketsFromName")
    End Function

    ''' <summary>
    ''' Creates below strDestinationFolder the folders of strFolderPath without its last part, with
    ''' characters a file name cannot hold replaced and brackets removed, and returns the deepest
    ''' one: "me@x.com\Inbox\Projects" under "D:\out" gives "D:\out\me@x.com\Inbox".
    ''' </summary>
    Public Function CreateFileFolderBasedOnMapiFolderPath(ByVal strFolderPath As String, ByVal strDestinationFolder As String) As String
10:     On Error GoTo L0
20:     Dim strResult As String = fncClearEndSlash(strDestinationFolder)
30:     Dim arrParts() As String = Split(Replace(strFolderPath, "/", "\"), "\")
40:     For i As Integer = 0 To UBound(arrParts) - 1
50:         Dim strPart As String = RemoveBracketsFromName(arrParts(i))
60:         For Each c As Char In Path.GetInvalidFileNameChars()
70:             strPart = Replace(strPart, c, "_")
80:         Next
90:         If Trim(strPart) <> "" Then strResult = strResult & "\" & strPart
100:    Next
110:    If Not Directory.Exists(strResult) Then Directory.CreateDirectory(strResult)
120:    Return strResult
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.CreateFileFolderBasedOnMapiFolderPath")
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

    ''' <summary>
    ''' A path in this program's temp folder (under the system temp folder), recorded so that
    ''' ClearDeleteCacheFolders removes it. The file is not created.
    ''' </summary>
    Public Function GetTempFile(ByVal strFileName As String) As String
10:     On Error GoTo L0
20:     Dim strFolder As String = Path.Combine(Path.GetTempPath(), "PeldeNor.ExchangeToMbox")
30:     If Not Directory.Exists(strFolder) Then Directory.CreateDirectory(strFolder)
40:     Dim strFile As String = Path.Combine(strFolder, strFileName)
50:     dicTempfolders.Add(strFile)
60:     Return strFile
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetTempFile")
    End Function

    ''' <summary>
    ''' Deletes the temporary files recorded by GetTempFile; a file still in use stays listed for the
    ''' next call.
    ''' </summary>
    Public Sub ClearDeleteCacheFolders()
10:     On Error Resume Next
20:     For Each strFile As String In dicTempfolders.ToList()
30:         Err.Clear()
40:         If File.Exists(strFile) Then File.Delete(strFile)
50:         If Err.Number = 0 Then dicTempfolders.Remove(strFile)
60:     Next
70:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Releases a COM object; for the .NET objects the exports pass, it only drops the reference.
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
    ''' Days of the month: February has 29 days when the current year divides by 4. Any value
    ''' outside 1 to 12 gives 30.
    ''' </summary>
    Public Function TotalDays(intMonth As Integer) As Integer
        Select Case intMonth
            Case 1, 3, 5, 7, 8, 10, 12
                Return 31
            Case 2
                Return IIf(Year(Now) Mod 4 = 0, 29, 28)
            Case Else
                Return 30
        End Select
    End Function

    ''' <summary>The menu's top-left corner goes to the button's bottom-left corner on screen.</summary>
    Public Sub ShowPopUpMenuButton(ByVal mnu As ContextMenuStrip, ByVal btn As Button)
10:     On Error GoTo L0
20:     mnu.Show(btn.PointToScreen(New Point(0, btn.Height)))
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.ShowPopUpMenuButton")
    End Sub

    ''' <summary>
    ''' A date written as text: the current culture first, then the culture's date and time
    ''' patterns; an empty text gives the default Date.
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

End Module
