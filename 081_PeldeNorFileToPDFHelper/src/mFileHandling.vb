' Shared helpers for a file-to-PDF workflow: path and file-name string handling, creation of temp
' and output folders, file operations with retries, process control, keystroke filters, and a few
' text and HTML utilities. Many functions use On Error GoTo to hand a failure to
' subGlobalErrorHandler with a procedure name, and then return their type's default value. Others
' use On Error Resume Next and return whatever was built before the error. The path helpers build
' on each other: fncClearEndSlash, fncGetFolderPath, fncGetFileName and the extension functions
' feed the folder builders. GetTempSubFolder gives each call a fresh GUID folder under the fixed
' root from fncGetTempPath. The module holds no fields, so no state is shared between calls.
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.VisualBasic.Devices
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.Drawing
Imports System.ComponentModel

Public Module mFileHandling


    ''' <summary>
    ''' Picks black or white text for a background from a weighted sum of its channels. White
    ''' (255,255,255) gives 255, and 255-255=0 is below 105, so black. Black (0,0,0) gives 0, and
    ''' 255-0=255 is not below 105, so white.
    ''' </summary>
    Public Function IdealTextColor(bg As Color) As Color
        On Error Resume Next

        Dim threshold = 105
        ' Weights are applied to each byte, so the sum stays between 0 and 255 and Convert.ToInt32
        ' rounds it to a whole number.
        Dim bgDelta = System.Convert.ToInt32((bg.R * 0.299) + (bg.G * 0.587) + (bg.B * 0.114))
        Dim foreColor = If((255 - bgDelta < threshold), Color.Black, Color.White)

        IdealTextColor = foreColor

        Err.Clear()
    End Function
    ''' <summary>
    ''' Returns a new GUID in its default hyphenated string form. GetTempSubFolder uses it as a
    ''' folder name that is unique for each call.
    ''' </summary>
    Public Function GenerateGUID() As String
        Const THIS_PROC As String = "FileHandling.GenerateGUID"
        On Error GoTo ErrorHandler

et_Process:
        Dim strResult As String
        strResult = Guid.NewGuid().ToString()

Proc_Exit:
        ' On an error the handler runs and falls to End Function, so the caller receives Nothing
        ' instead of a GUID.
        Return strResult

ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)

    End Function


    Public Function ComputerName() As String
        ComputerName = System.Net.Dns.GetHostName()
    End Function
    ''' <summary>
    ''' Resolves the local host name and returns the first address in its address list as text. An
    ''' empty list or a lookup failure goes to the handler, and the function returns Nothing.
    ''' </summary>
    Public Function IPAddress() As String
        Const THIS_PROC As String = "FileModule.IPAddress"
        On Error GoTo ErrorHandler
        Dim strComputerName As String
        Dim strIPAddress As String

        strComputerName = System.Net.Dns.GetHostName()
        strIPAddress = Net.Dns.GetHostByName(strComputerName).AddressList(0).ToString()
Proc_Exit:
        IPAddress = strIPAddress
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
    End Function
    Public Function ComputerUserName() As String
        ComputerUserName = Environment.UserName
    End Function


    ''' <summary>
    ''' Kills every process whose name matches AppName, which is given without the .exe extension,
    ''' and waits for each to exit before moving to the next. The first failure jumps to the
    ''' handler, so any processes after it in the list are left running.
    ''' </summary>
    Public Sub KillAllProcesses(ByVal AppName As String)
        Const THIS_PROC As String = "KillAllProcesses"
        On Error GoTo ErrorHandler
        Dim procList As Process()
        procList = Diagnostics.Process.GetProcessesByName(AppName)
        For i As Integer = 0 To procList.Count - 1
            procList(i).Kill()
            procList(i).WaitForExit()
        Next

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
    End Sub

    ''' <summary>
    ''' Returns the system temp folder plus \DEO\, with a trailing backslash. The folder is created
    ''' on first use, so callers can write into it directly.
    ''' </summary>
    Public Function GetWindowsTempFolder() As String

        Dim strTempPath As String = ""

        On Error GoTo ErrorHandler

        strTempPath = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\DEO\"

        If Not My.Computer.FileSystem.DirectoryExists(strTempPath) Then
            My.Computer.FileSystem.CreateDirectory(strTempPath)
        End If

        Return strTempPath
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetWindowsTempFolder")
    End Function


    ''' <summary>
    ''' Parses a date string in up to three steps. An empty string returns the default DateTime
    ''' value straight away. CDate is tried first with the current culture. If it fails, the
    ''' culture's short date and long time patterns are joined, for example "M/d/yyyy h:mm:ss tt",
    ''' and tried exactly. Last, the short date pattern is tried alone.
    ''' </summary>
    Public Function GetCuluturedDate(ByVal strDateString As String) As DateTime
        On Error GoTo vbErrorHandler
        If strDateString = "" Then
            Exit Function
        End If


        ' Resume Next lets the CDate failure be detected through Err.Number instead of jumping to
        ' the handler.
        On Error Resume Next

        GetCuluturedDate = CDate(strDateString)

        If Err.Number <> 0 Then
            Err.Clear()

            On Error GoTo vbErrorHandler

            ' The literal fallbacks apply only when the culture reports an empty pattern.
            Dim strShortDateFormat As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
            If strShortDateFormat = "" Then strShortDateFormat = "M/d/yyyy"

            Dim strLongTimeFormat As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern
            If strLongTimeFormat = "" Then strLongTimeFormat = "h:mm:ss tt"

            Dim formatString As String = strShortDateFormat & " " & strLongTimeFormat

            On Error Resume Next

            ' The patterns come from the current culture, but the invariant format info supplies
            ' the separators and AM/PM designators used to read the text.
            GetCuluturedDate = Date.ParseExact(strDateString, formatString, System.Globalization.DateTimeFormatInfo.InvariantInfo)

            If Err.Number <> 0 Then
                Err.Clear()
                On Error GoTo vbErrorHandler

                ' Only a failure on this last attempt reaches vbErrorHandler, and the function
                ' then returns the default DateTime.
                GetCuluturedDate = Date.ParseExact(strDateString, strShortDateFormat, System.Globalization.DateTimeFormatInfo.InvariantInfo)

            End If

        End If
        Exit Function
vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileHandling.GetCuluturedDate")
        Exit Function

    End Function

    ''' <summary>
    ''' Removes at most one trailing forward or back slash, so "C:\a\\" becomes "C:\a\". An empty
    ''' string is returned as it is.
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
        On Error Resume Next
        Dim strReturnPath As String = ""
        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            strReturnPath = Left(strPath, Len(strPath) - 1)
        Else
            strReturnPath = strPath
        End If

        fncClearEndSlash = strReturnPath
        Err.Clear()

    End Function


    Public Function GetAppFolderPath() As String
        On Error GoTo vbErrorHandler
        Dim strAppName As String
        strAppName = System.Reflection.Assembly.GetExecutingAssembly.CodeBase

        strAppName = Replace(strAppName, "file:///", "")
        strAppName = Replace(strAppName, "/", "\")

        strAppName = fncGetFolderPath(strAppName)

        Return strAppName

        Exit Function
vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAppFolderPath")
    End Function

    ''' <summary>
    ''' Starts strApp.exe with strCommand as its arguments. If a path is given but has no such exe,
    ''' it falls back to the application folder. Every error, including a missing exe, is cleared
    ''' silently.
    ''' </summary>
    Public Sub subExecute(ByVal strApp As String, ByVal strCommand As String, Optional strPath As String = "")
        On Error Resume Next

        Dim strEXEPath As String = ""
        Dim strAppPath As String

        strAppPath = GetAppFolderPath()

        If strPath <> "" Then

            strEXEPath = fncClearEndSlash(strPath) & "\" & strApp & ".exe"

            If Not My.Computer.FileSystem.FileExists(strEXEPath) Then
                strEXEPath = fncClearEndSlash(strAppPath) & "\" & strApp & ".exe"
            End If
        Else
            strEXEPath = fncClearEndSlash(strAppPath) & "\" & strApp & ".exe"
        End If

        Process.Start(strEXEPath, strCommand)
        Err.Clear()

        Exit Sub
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.subExecute")
    End Sub


    ''' <summary>
    ''' Passes a file or URL to Process.Start so the shell opens it with its default handler.
    ''' Failures are ignored.
    ''' </summary>
    Public Sub ExecuteShell(ByVal strFileorURL As String)
1:      On Error Resume Next
2:      Process.Start(strFileorURL)
3:      Err.Clear()
    End Sub
    ''' <summary>
    ''' Returns the last folder segment. "C:\a\b\" is trimmed to "C:\a\b", the last backslash is at
    ''' 5, and Right keeps 6-5=1 character, "b". A path with no backslash comes back whole.
    ''' </summary>
    Public Function GetFolderNameFromPath(strFolderPathTemp As String) As String
        On Error Resume Next
        Dim strFolderName As String
        strFolderName = fncClearEndSlash(strFolderPathTemp)
        Dim lngInStrRev As Long
        lngInStrRev = InStrRev(strFolderName, "\")

        strFolderName = Right(strFolderName, Len(strFolderName) - lngInStrRev)
        Err.Clear()
        Return strFolderName
    End Function
    ''' <summary>
    ''' Builds a file name by turning \ / : into "-" through ReplaceNameWithValidSymbols and then
    ''' deleting the other listed characters. So "a:b?c" becomes "a-bc". Tabs become spaces. If
    ''' nothing is left, the result of GetRandom(100000, 999999) is used so the name is never empty.
    ''' </summary>
    Public Function GetValidWindowsFileName(ByVal strRawFileName As String) As String
10:     'Returns a valid & truncated Windows file name by replacing illegal characters with valid characters

15:     Const THIS_PROC As String = "GetValidWindowsFileName "
20:     On Error Resume Next

        ' By this point the first call has already turned backslashes and forward slashes into
        ' "-", so the later removals of those two characters find nothing.
        Dim strFileName As String


30:     strFileName = ReplaceNameWithValidSymbols(strRawFileName)
40:     strFileName = Replace(strFileName, "?", "") 'testing
50:     strFileName = Replace(strFileName, "/", "") 'testing
60:     strFileName = Replace(strFileName, "\", "") 'testing
70:     strFileName = Replace(strFileName, "*", "") 'testing
80:     strFileName = Replace(strFileName, "<", "") 'testing
90:     strFileName = Replace(strFileName, ">", "") 'testing
100:    strFileName = Replace(strFileName, "|", "") 'testing
110:    strFileName = Replace(strFileName, Chr(34), "") 'testing double quote
120:    strFileName = Replace(strFileName, "'", "") 'testing
130:    strFileName = Replace(strFileName, vbTab, " ") 'testing
140:    strFileName = Replace(strFileName, "&", "") 'testing
150:    strFileName = Replace(strFileName, Chr(34), "")

160:    If strFileName = "" Then
170:        strFileName = GetRandom(100000, 999999)
180:    End If
    Err.Clear()
190:    Return strFileName
End Function
    ''' <summary>
    ''' Swaps each character that Windows rejects in file names for a fixed three-character
    ''' sequence, so that DecodeWindowFileName can restore the original text. Unlike
    ''' GetValidWindowsFileName, nothing is removed.
    ''' </summary>
    Public Function EncodeWindowFileName(ByVal strRawFileName As String) As String
10:     'Encodes characters that are illegal in Windows file names as symbol sequences

15:     Const THIS_PROC As String = "GetValidWindowsFileName "
20:     On Error Resume Next

        Dim strFileName As String

        strFileName = strRawFileName

        ' Each sequence is made only of characters that the later single-character replacements do
        ' not touch, so one pass cannot damage another pass's output.
        strFileName = Replace(strFileName, "\", "+=$") 'testing
        strFileName = Replace(strFileName, "/", "$=+") 'testing
        strFileName = Replace(strFileName, ":", ";+=") 'testing
        strFileName = Replace(strFileName, "?", "=+;") 'testing
100:        strFileName = Replace(strFileName, "*", "&+)") 'testing
110:        strFileName = Replace(strFileName, "<", "^&-") 'testing
120:        strFileName = Replace(strFileName, ">", "-&^") 'testing
130:        strFileName = Replace(strFileName, "|", "=&%") 'testing
140:        strFileName = Replace(strFileName, Chr(34), "%&=")

200:    Err.Clear()
210:     Return strFileName
End Function

    ''' <summary>
    ''' Reverses EncodeWindowFileName with the same table. A raw name that already contained one of
    ''' these sequences before encoding will also have it turned into the matching character here.
    ''' </summary>
    Public Function DecodeWindowFileName(ByVal strEncodedFileName As String) As String
10:     'Decodes the symbol sequences back into the original file name characters

15:     Const THIS_PROC As String = "GetValidWindowsFileName "
20:     On Error Resume Next

        Dim strFileName As String

        strFileName = strEncodedFileName

        ' Order follows the encoder. Changing it can matter where two sequences overlap in the
        ' text, for example "+=$=+".
        strFileName = Replace(strFileName, "+=$", "\") 'testing
        strFileName = Replace(strFileName, "$=+", "/") 'testing
        strFileName = Replace(strFileName, ";+=", ":") 'testing
        strFileName = Replace(strFileName, "=+;", "?") 'testing
100:        strFileName = Replace(strFileName, "&+)", "*") 'testing
110:        strFileName = Replace(strFileName, "^&-", "<") 'testing
120:        strFileName = Replace(strFileName, "-&^", ">") 'testing
130:        strFileName = Replace(strFileName, "=&%", "|") 'testing
140:        strFileName = Replace(strFileName, "%&=", Chr(34))

200:    Err.Clear()
210:     Return strFileName
End Function


    ''' <summary>
    ''' Cuts names longer than 95 characters down to their first 95 characters, with no marker
    ''' added. Shorter names are returned unchanged.
    ''' </summary>
    Public Function GetFileName50characters(ByVal strFileName As String) As String
        On Error GoTo vbErrorHandler
        Dim strFile As String = ""

        If Len(strFileName) > 95 Then
            strFile = Left(strFileName, 95)
        Else
            strFile = strFileName
        End If

        Return strFile

        Exit Function
vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetFileName50characters")

    End Function
    ''' <summary>
    ''' Shortens long names for display. A name over 30 characters becomes its first 30 characters
    ''' plus "..", 32 in total.
    ''' </summary>
    Public Function GetFileName30characters(ByVal strFileName As String) As String
        On Error GoTo vbErrorHandler
        Dim strFile As String = ""

        If Len(strFileName) > 30 Then
            strFile = Left(strFileName, 30) & ".."
        Else
            strFile = strFileName
        End If

        Return strFile

        Exit Function
vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetFileName30characters")

    End Function


    ''' <summary>
    ''' Turns backslash, forward slash and colon into "-", so "a/b:c" becomes "a-b-c". Both
    ''' file-name builders call this first.
    ''' </summary>
    Public Function ReplaceNameWithValidSymbols(ByVal strRawName As String) As String
        'Returns a valid name by replacing illegal characters with valid characters
10:     On Error Resume Next

        Dim strName As String

20:     strName = strRawName

        strName = Replace(strName, "\", "-") 'testing
        strName = Replace(strName, "/", "-") 'testing
        strName = Replace(strName, ":", "-") 'testing
50:     Err.Clear()
60:     Return strName
End Function
    ''' <summary>
    ''' Scans backward for the last \ or / and returns everything up to and including it.
    ''' "C:\a\b.txt" gives "C:\a\". With no slash, intPosition stays 0 and the result is an empty
    ''' string.
    ''' </summary>
    Public Function fncGetFolderPath(ByVal strFilePath As String) As String
10:     On Error Resume Next
        Dim intLen As Integer
        Dim strTemp As String
        Dim i As Integer
        Dim intPosition As Integer
20:     intLen = Len(strFilePath)
30:     For i = intLen To 0 Step -1
40:         strTemp = Mid(strFilePath, i, 1)
50:         If strTemp = "\" Or strTemp = "/" Then
60:             intPosition = i
70:             Exit For
80:         End If
90:     Next
100:    Err.Clear()
110:    Return Left(strFilePath, intPosition)
End Function
    Public Function fncGetFolderPathForwardSlash(ByVal strFilePath As String) As String
10:     On Error Resume Next
        Dim intLen As Integer
        Dim strTemp As String
        Dim i As Integer
        Dim intPosition As Integer
20:     intLen = Len(strFilePath)
30:     For i = intLen To 0 Step -1
40:         strTemp = Mid(strFilePath, i, 1)
50:         If strTemp = "/" Then
60:             intPosition = i
70:             Exit For
80:         End If
90:     Next
100:    Err.Clear()
110:    Return Left(strFilePath, intPosition)
End Function

    ''' <summary>
    ''' Returns the text after the last \ or /. "C:\a\b.txt" gives "b.txt". With no slash, the loop
    ''' never assigns anything and the result is an empty string rather than the input.
    ''' GetFileNameWithoutExtension depends on this.
    ''' </summary>
    Public Function fncGetFileName(ByVal strFullPath As String) As String
        On Error GoTo vbErrorHandler
        Dim strReturnFile As String = ""
30:     Dim i As Integer
40:     Dim intLen As Integer

50:     intLen = Len(strFullPath)

60:     For i = intLen To 1 Step -1
70:         If Mid(strFullPath, i, 1) = "\" Or Mid(strFullPath, i, 1) = "/" Then
80:             strReturnFile = Mid(strFullPath, i + 1)
90:             Exit For
100:        End If
110:    Next
120:    Return strReturnFile
        Exit Function

vbErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.fncGetFileName")

    End Function

    ''' <summary>
    ''' Returns the text after the last dot, with the dot kept, so "a.b.PDF" gives ".PDF". If there
    ''' is no dot, or the dot is the last character, the code falls through to Exit Function and
    ''' returns Nothing.
    ''' </summary>
    Public Function GetExtensionNameFromFileName(ByVal strFileName As String) As String
        On Error GoTo vbErrorHandler

        Dim strExtension As String = ""
        Dim lngPosition As Long
10:     lngPosition = InStrRev(strFileName, ".")

20:     If lngPosition > 0 Then
30:         strExtension = Right(strFileName, Len(strFileName) - lngPosition)
40:         If strExtension <> "" And lngPosition <> 0 Then
50:             Return "." & strExtension
60:         End If
70:     End If
        Exit Function

vbErrorHandler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetExtensionNameFromFileName")

    End Function

    ''' <summary>
    ''' True only for jpg, png and gif, compared in lower case. Any other extension, including an
    ''' empty one, gives False.
    ''' </summary>
    Public Function IsImageFile(ByVal filename As String) As Boolean
1:      On Error GoTo vbErrorHandler
2:      Dim jpeg As Boolean = False
3:      Dim result As String = ""
4:      Select Case LCase(GetExtensionNameWithoutDotFromFileName(filename))
            ' result is declared as a String, so the Boolean is stored as text and converted back
            ' to Boolean by Return.
            Case "jpg", "png", "gif"
5:              result = True
            Case Else
7:              result = False

8:      End Select
9:      Return result
        Exit Function
vbErrorHandler:
10:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.IsImageFile")
    End Function
    ''' <summary>
    ''' Returns the text after the last dot without the dot, keeping its case, or an empty string if
    ''' there is no dot. The search covers the whole string, so the argument should be a file name
    ''' rather than a path whose folders contain dots.
    ''' </summary>
    Public Function GetExtensionNameWithoutDotFromFileName(ByVal strFileName As String) As String
        On Error GoTo vbErrorHandler

        Dim strExtension As String = ""
        Dim lngPosition As Long
10:     lngPosition = InStrRev(strFileName, ".")
20:     If lngPosition > 0 Then
30:         strExtension = Right(strFileName, Len(strFileName) - lngPosition)
40:     End If
50:     Return strExtension
        Exit Function
vbErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetExtensionNameWithoutDotFromFileName")
    End Function
    ''' <summary>
    ''' Returns the temp folder with "\_000_" appended and no trailing slash. It does not create the
    ''' folder. GetTempSubFolder creates it when it makes a GUID folder inside it.
    ''' </summary>
    Public Function fncGetTempPath() As String
        Const THIS_PROC As String = "FileModule.TemporaryPath"
        On Error GoTo ErrorHandler

        Return fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\_000_"

Proc_Exit:
        Exit Function

ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
        Exit Function

    End Function
    ''' <summary>
    ''' True when the path from fncGetTempPath appears anywhere inside strFolder. This is a
    ''' substring test, not a check that the folder exists.
    ''' </summary>
    Public Function IsTempFolder(ByVal strFolder As String) As Boolean
        Const THIS_PROC As String = "FileModule.IsTempFolder"
        On Error GoTo ErrorHandler


        Dim strTemp As String = ""
        Dim lngPosition As Long
        Dim bIsTemp As Boolean = False

10:     strTemp = fncGetTempPath()

20:     If InStr(strFolder, strTemp) > 0 Then
30:         bIsTemp = True
40:     End If

        IsTempFolder = bIsTemp

Proc_Exit:
        Exit Function

ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
        Exit Function

    End Function
    Public Function TrimServerDisplayName(ByVal strURL As String) As String
        Dim strOutput As String
        strOutput = LCase(strURL)
        strOutput = Replace(strOutput, "http://", "")
        strOutput = Replace(strOutput, "https://", "")
        TrimServerDisplayName = fncClearEndSlash(strOutput)

    End Function
    ''' <summary>
    ''' Counts matches that do not overlap: after each hit, the search resumes past the whole match,
    ''' so "aaaa" holds "aa" twice, not three times. An empty text or empty search string returns 0.
    ''' The loop stops when InStr returns 0.
    ''' </summary>
    Public Function StringCountOccurrences(ByVal strText As String, ByVal strFind As String, _
    Optional ByVal lngCompare As CompareMethod = vbBinaryCompare) As Long

        'Purpose : Counts how many times strFind occurs in strText
        'Outputs : Returns the number of occurrences

        Dim lngCount As Long
        Dim lngPos As Long

10:     If Len(strText) = 0 Then Exit Function
20:     If Len(strFind) = 0 Then Exit Function

        'Start searching
30:     lngPos = 1
40:     Do
50:         lngPos = InStr(lngPos, strText, strFind, lngCompare)
60:         If lngPos > 0 Then
70:             lngCount = lngCount + 1
80:             lngPos = lngPos + Len(strFind)
90:         End If
100:    Loop While lngPos
110:    StringCountOccurrences = lngCount
End Function
    ''' <summary>
    ''' Lower-cases the HTML and visits one "&lt;img" per counted occurrence. For each, it takes the
    ''' src value in double quotes, or in single quotes if no double-quoted src is found. Only URLs
    ''' containing "/siteassets/lists/" are kept, joined by CRLF. The returned URLs are in lower
    ''' case. With no image tags, the code falls to Exit Function and returns Nothing.
    ''' </summary>
    Public Function GetAllImagesUrlsFromHTML(strBody As String) As String
10:     'Purpose : Returns a string with all images in the HTML body as new lines
15:     On Error GoTo vbErrorHandler
20:     Dim i As Long
30:     Dim j As Integer
40:     Dim k As Integer
50:     Dim TmpStr As String
60:     Dim start_string_position As Integer
70:     Dim end_string_position As Integer
        ' Collects the URLs that pass the filter. Until the first match it stays empty, which
        ' decides whether a CRLF separator is needed.
        Dim strImageData As String = ""
80:     Dim lngImagesCount As Long
90:     Dim lstrBody As String
100:    lstrBody = LCase(strBody)

110:    'Loop for each image
120:    'O Count images in body
130:    lngImagesCount = StringCountOccurrences(lstrBody, "<img")
140:    j = 1
150:    If lngImagesCount > 0 Then
160:        For i = 1 To lngImagesCount
170:            j = InStr(j, lstrBody, "<img")
180:            k = InStr(j, lstrBody, "src=" & Chr(34))
            ' The quote character is reset for each tag, so a single-quoted src on one tag does
            ' not affect the next tag.
            Dim strQuote As String = Chr(34)
190:            If k = 0 Then
                ' Both searches start at the current "<img" and have no end limit. If this tag has
                ' no src, they can pick up the src of a later tag.
                k = InStr(j, lstrBody, "src=" & "'")
                strQuote = "'"
            End If
200:            If k > 0 Then
210:                start_string_position = InStr(k, lstrBody, strQuote)
220:                If start_string_position > 0 Then
230:                    end_string_position = InStr(start_string_position + 1, lstrBody, strQuote)
240:                    If end_string_position > 0 Then
250:                        TmpStr = Mid(lstrBody, start_string_position + 1, end_string_position - start_string_position - 1)
                            ' Tags whose src does not contain the path segment are skipped, but
                            ' the loop still moves on to the next tag.
                            If InStr(LCase(TmpStr), "/siteassets/lists/") > 0 Then
                                If strImageData = "" Then
                                    strImageData = TmpStr
                                Else
                                    strImageData = strImageData & vbCrLf & TmpStr
                                End If
                            End If

260:                    End If
270:                End If
280:            End If
290:            j = j + 1
300:        Next
310:        Return strImageData
320:    End If

        Exit Function
vbErrorHandler:
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAllImagesUrlsFromHTML")

    End Function
    ''' <summary>
    ''' Removes the folder part and then the last extension, so "C:\a\b.tar.gz" gives "b.tar". A
    ''' bare name has no slash, so fncGetFileName returns an empty string and the whole input is
    ''' used instead.
    ''' </summary>
    Public Function GetFileNameWithoutExtension(ByVal strFileName As String) As String
        On Error GoTo vbErrorHandler
10:     'Returns the full file path or the file name without the extension
20:     Dim lngInStrRev As Long
30:     Dim strFile As String
40:     strFile = fncGetFileName(strFileName)
50:     If strFile = "" Then strFile = strFileName
60:     lngInStrRev = InStrRev(strFile, ".")
70:     If lngInStrRev > 0 Then
80:         strFile = Left(strFile, lngInStrRev - 1)
90:     End If
100:    Return strFile

        Exit Function
vbErrorHandler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetFileNameWithoutExtension")

    End Function
    ''' <summary>
    ''' Removes only the text from the last dot onward and keeps the folder, so "C:\a\b.pdf" gives
    ''' "C:\a\b". A string with no dot is returned unchanged.
    ''' </summary>
    Public Function GetFilePathWithoutExtension(ByVal strFileName As String) As String
10:     'Returns the full file path or the file name without the extension
        On Error GoTo vbErrorHandler
20:     Dim lngInStrRev As Long
30:     Dim strFile As String
40:     strFile = strFileName
50:     lngInStrRev = InStrRev(strFile, ".")
60:     If lngInStrRev > 0 Then
70:         strFile = Left(strFile, lngInStrRev - 1)
80:     End If
90:     Return strFile

        Exit Function
vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetFilePathWithoutExtension")

    End Function

    ''' <summary>
    ''' Returns the "Converted" folder beside the source file, creating it if needed. "C:\in\x.doc"
    ''' gives "C:\in\Converted", with no trailing slash.
    ''' </summary>
    Public Function GetConvertedSubFolder(ByVal strSourceFile As String) As String
        On Error GoTo vbErrorHandler

        Dim strFile As String = ""
        strFile = fncClearEndSlash(fncGetFolderPath(strSourceFile)) & "\Converted"

        If Not My.Computer.FileSystem.DirectoryExists(strFile) Then
            My.Computer.FileSystem.CreateDirectory(strFile)
        End If

        Return strFile


        Exit Function

vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetConvertedSubFolder")

    End Function

    ''' <summary>
    ''' Returns a folder beside the source, named after its cleaned base name, and creates it.
    ''' "C:\in\Report:1.zip" gives "C:\in\Report-1".
    ''' </summary>
    Public Function GetXSubFolder(ByVal strSourceFile As String) As String
        On Error GoTo vbErrorHandler

        Dim strFile As String = ""
        Dim strFileName As String = ""

        strFileName = GetFileNameWithoutExtension(strSourceFile)

        strFileName = GetValidWindowsFileName(strFileName)

        strFile = fncClearEndSlash(fncGetFolderPath(strSourceFile)) & "\" & strFileName

        If Not My.Computer.FileSystem.DirectoryExists(strFile) Then
            My.Computer.FileSystem.CreateDirectory(strFile)
        End If

        Return strFile


        Exit Function

vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetXSubFolder")

    End Function

    ''' <summary>
    ''' Same naming as GetXSubFolder, but the folder is placed under strOutputFolder instead of
    ''' beside the source file.
    ''' </summary>
    Public Function GetXSubFolderAuto(ByVal strZipFile As String, ByVal strOutputFolder As String) As String
        On Error GoTo vbErrorHandler

        Dim strFile As String = ""
        Dim strFileName As String = ""

        strFileName = GetFileNameWithoutExtension(strZipFile)

        strFileName = GetValidWindowsFileName(strFileName)

        strFile = fncClearEndSlash(strOutputFolder) & "\" & strFileName

        If Not My.Computer.FileSystem.DirectoryExists(strFile) Then
            My.Computer.FileSystem.CreateDirectory(strFile)
        End If

        Return strFile


        Exit Function

vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetXSubFolderAuto")

    End Function

    ''' <summary>
    ''' Builds a temporary PDF name ending in ".pdf.tmp". A blank name becomes "MergedDocuments",
    ''' and a count above 0 adds "_n". ("Report", 2) gives "Report_2.pdf.tmp", and "Report.PDF"
    ''' gives "Report.pdf.tmp". In the .pdf branch, GetFileNameWithoutExtension also removes any
    ''' folder part, while the other branch keeps the path.
    ''' </summary>
    Public Function EnsureOnePDFFileName(ByVal strFileName As String, Optional ByVal intCount As Integer = 0) As String
        On Error GoTo vbErrorHandler

        Dim strFile As String
        strFile = Trim(strFileName)

        If strFile = "" Then strFile = "MergedDocuments"
        Dim intLen As Integer = 0
        Dim strResult As String = ""

        intLen = Len(".pdf")
        ' The comparison uses the lower-cased name, so ".PDF" and ".pdf" are treated the same.
        If Right(LCase(strFile), intLen) <> ".pdf" Then
            If intCount > 0 Then strFile = strFile & "_" & intCount
            strResult = strFile & ".pdf.tmp"

        Else
            strResult = GetFileNameWithoutExtension(strFile) & ".pdf.tmp"
            If intCount > 0 Then strResult = GetFileNameWithoutExtension(strFile) & "_" & intCount & ".pdf.tmp"
        End If

        Return strResult

        Exit Function

vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.EnsureOnePDFFileName")

    End Function

    ''' <summary>
    ''' Creates and returns a new folder named by a fresh GUID under the root from fncGetTempPath.
    ''' CreateDirectory also creates the missing _000_ parent, so callers get a folder that no other
    ''' call shares.
    ''' </summary>
    Public Function GetTempSubFolder() As String
        On Error GoTo vbErrorHandler

        Dim strFile As String = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID()

        If Not My.Computer.FileSystem.DirectoryExists(strFile) Then
            My.Computer.FileSystem.CreateDirectory(strFile)
        End If

        Return strFile

        Exit Function

vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetTempSubFolder")
    End Function

    ''' <summary>
    ''' Returns strTempSubfolder\PDF, without a trailing slash, creating it if it is missing.
    ''' </summary>
    Public Function GetTempPDFSubFolder(ByVal strTempSubfolder As String) As String
        On Error GoTo vbErrorHandler
        Dim strFolder As String = ""

        strFolder = fncClearEndSlash(strTempSubfolder) & "\PDF"

        If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then
            My.Computer.FileSystem.CreateDirectory(strFolder)
        End If

        Return strFolder

        Exit Function


vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetTempPDFSubFolder")


    End Function
    ''' <summary>
    ''' Lets only digit character codes 48 to 57 and backspace (8) through. Any other key is
    ''' replaced in the caller's variable with ChrW(0), since KeyChar is passed ByRef.
    ''' </summary>
    Public Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
        Const Zero As Long = 48
        Const Nine As Long = 57
        Const Backspace As Long = 8
        Dim Keynum As Long

        Keynum = Asc(KeyChar)
        If ((Keynum < Zero) Or (Keynum > Nine)) And (Keynum <> Backspace) Then
            KeyChar = ChrW(0)
        End If
        Err.Clear()


    End Sub
    ''' <summary>
    ''' Same filter as AllowOnlyNumericInTextBox, except that character code 45 is also let through.
    ''' </summary>
    Public Sub AllowOnlyNumericAndMinusInTextBox(ByRef KeyChar As Char)
        On Error Resume Next
        Const Zero As Long = 48
        Const Nine As Long = 57
        Const Backspace As Long = 8
        Dim Keynum As Long

        Keynum = Asc(KeyChar)
        If ((Keynum < Zero) Or (Keynum > Nine)) And (Keynum <> Backspace) And (Keynum <> 45) Then
            KeyChar = ChrW(0)
        End If
        Err.Clear()


    End Sub
    ''' <summary>
    ''' Same filter as AllowOnlyNumericInTextBox, except that character code 46 is also let through.
    ''' </summary>
    Public Sub AllowOnlyDoubleInTextBox(ByRef KeyChar As Char)
        On Error Resume Next
        Const Zero As Long = 48
        Const Nine As Long = 57
        Const Backspace As Long = 8
        Dim Keynum As Long

        Keynum = Asc(KeyChar)
        If ((Keynum < Zero) Or (Keynum > Nine)) And (Keynum <> Backspace) And (Keynum <> 46) Then
            KeyChar = ChrW(0)
        End If
        Err.Clear()


    End Sub
    ''' <summary>
    ''' Groups a text, a maximum value and an inner-bar flag. The constructor sets all three fields
    ''' at once.
    ''' </summary>
    Public Structure ControlWithText
        Public Text As String
        Public Maximum As Integer
        Public InnerProgressBar As Boolean
        Public Sub New(strText As String, max As Integer, InnerBar As Boolean)
            Me.Text = strText
            Me.Maximum = max
            Me.InnerProgressBar = InnerBar
        End Sub
    End Structure
    ''' <summary>
    ''' Formats a byte count with binary units, checked from the largest down. 1536 is at least 1024
    ''' but below 1048576, so it is shown as 1536/1024 = 1.50 KB, with the decimal separator taken
    ''' from the current culture. Any exception returns an empty string.
    ''' </summary>
    Public Function GetFileSizeFromBytes(ByVal BytesCaller As ULong) As String
        Try

            Dim FileSizeCaller As Double

            Select Case BytesCaller
                Case Is >= 1099511627776
                    FileSizeCaller = BytesCaller / 1099511627776 'TB
                    Return FormatNumber(FileSizeCaller, 2) & " TB"
                Case Is >= 1073741824
                    FileSizeCaller = BytesCaller / 1073741824 'GB
                    Return FormatNumber(FileSizeCaller, 2) & " GB"
                Case Is >= 1048576
                    FileSizeCaller = BytesCaller / 1048576 'MB
                    Return FormatNumber(FileSizeCaller, 2) & " MB"
                Case Is >= 1024
                    FileSizeCaller = BytesCaller / 1024 'KB
                    Return FormatNumber(FileSizeCaller, 2) & " KB"
                Case Is >= 0
                    FileSizeCaller = BytesCaller
                    Return FormatNumber(FileSizeCaller, 2) & " bytes"
                Case Else
                    Return ""
            End Select


        Catch
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Keeps a full path to at most 248 characters by shortening only the base file name. Example:
    ''' a folder 200 characters long including its backslash, with extension "pdf.tmp" (7), leaves
    ''' 248-200-7-1 = 40 characters for the name. If that budget is 0 or less, the first 5
    ''' characters are kept. Paths of 248 characters or fewer are returned unchanged.
    ''' </summary>
    Public Function GetTruncatedFullFilePath(ByVal strRawFileName As String) As String
        On Error GoTo vbErrorHandler

        Dim strOutput As String = ""
        Dim strExtension As String = ""
        Dim strFileName As String = ""
        Dim strFileNameNoExtension As String = ""
        Dim strFileTruncatedNoExtension As String = ""
        Dim strFolderPath As String = ""
        Dim strFilePath As String = ""

        Dim lngLength As Integer = 0
        Dim lngNewFileNameLength As Integer = 0
        Dim lngFolderLen As Integer = 0

        lngLength = Len(strRawFileName)
        If lngLength > 248 Then
            strFileName = fncGetFileName(strRawFileName)
            strExtension = LCase(GetExtensionNameWithoutDotFromFileName(strFileName))

            ' A ".pdf.tmp" ending is treated as one extension, so its full length is reserved in
            ' the budget.
            If strExtension = "tmp" Then
                Dim strEnd As String = ""
                strEnd = Right(strFileName, Len(".pdf.tmp"))
                If strEnd = ".pdf.tmp" Then
                    strExtension = "pdf.tmp"
                End If
            End If

            strFileNameNoExtension = GetFileNameWithoutExtension(strFileName)
            strFolderPath = fncGetFolderPath(strRawFileName)

            lngFolderLen = Len(fncClearEndSlash(strFolderPath) & "\")

            ' The extra 1 reserves room for the dot that is added back before the extension.
            lngNewFileNameLength = 248 - lngFolderLen - Len(strExtension) - 1

            If lngNewFileNameLength > 0 Then
                If Len(strFileNameNoExtension) > lngNewFileNameLength Then
                    strFileTruncatedNoExtension = Left(strFileNameNoExtension, lngNewFileNameLength)
                Else
                    strFileTruncatedNoExtension = strFileNameNoExtension
                End If
            Else
                strFileTruncatedNoExtension = Left(strFileNameNoExtension, 5)
            End If

            If strExtension <> "" Then
                strFilePath = "." & strExtension
            End If

            strOutput = fncClearEndSlash(strFolderPath) & "\" & strFileTruncatedNoExtension & strFilePath
        Else
            strOutput = strRawFileName
        End If

        Return strOutput
        Exit Function

vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetTruncatedFullFilePath")
    End Function

    ''' <summary>
    ''' Same result as GetFilePathWithoutExtension: everything before the last dot, or the whole
    ''' string if there is none.
    ''' </summary>
    Public Function GetFilePathWithoutExtensionGeneric(ByVal strFileName As String) As String
        On Error GoTo vbErrorHandler
10:     'Returns the full file path or the file name without the extension
20:     Dim lngInStrRev As Integer
30:     Dim strFile As String
40:     strFile = strFileName
50:     lngInStrRev = InStrRev(strFile, ".")
60:     If lngInStrRev > 0 Then
70:         strFile = Left(strFile, lngInStrRev - 1)
80:     End If
90:     Return strFile

        Exit Function
vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetFilePathWithoutExtensionGeneric")

    End Function
    ''' <summary>
    ''' Tries to delete the file up to 5 times, sleeping one second after each of the first four
    ''' failures. It returns whether the file still exists, so True means the delete did not
    ''' succeed. A missing file returns False at once. intStep is only a local progress marker.
    ''' </summary>
    Public Function SafeFileDelete(ByVal FileName As String) As Boolean
        'Delete a file with a 5 retry, 1 second pause if the file can not be deleted
        Dim intStep As Integer = 10
        If My.Computer.FileSystem.FileExists(FileName) Then
            intStep = 20
            For intRetry As Integer = 1 To 5
                intStep = 30
                Try
                    intStep = 40
                    My.Computer.FileSystem.DeleteFile(FileName)
                    intStep = 50
                    Exit For
                Catch ex As Exception
                    intStep = 70
                    If intRetry = 5 Then
                        intStep = 80
                        intStep = 90
                    Else
                        intStep = 100
                        System.Threading.Thread.Sleep(1000)
                        intStep = 110
                    End If
                    intStep = 120
                End Try

                intStep = 130
            Next
            intStep = 140
        End If
        intStep = 150
        Return My.Computer.FileSystem.FileExists(FileName)
    End Function

    ''' <summary>
    ''' Copies with overwrite, retrying up to 5 times with one-second pauses. It does nothing when
    ''' the source and destination strings are equal or the source is missing. The result is whether
    ''' the destination exists afterwards, which is also True for a file that was already there.
    ''' </summary>
    Public Function SafeFileCopy(ByVal SourceFileName As String, ByVal destinationFileName As String) As Boolean
        'Copy a file with a 5 retry, 1 second pause if the file can not be copied
        Dim intStep As Integer
        If SourceFileName <> destinationFileName Then
            intStep = 10
            If My.Computer.FileSystem.FileExists(SourceFileName) Then
                intStep = 20
                For intRetry As Integer = 1 To 5
                    intStep = 30
                    Try
                        My.Computer.FileSystem.CopyFile(SourceFileName, destinationFileName, True)
                        intStep = 40
                        intStep = 50
                        Exit For
                    Catch ex As Exception
                        intStep = 70
                        If intRetry = 5 Then
                            intStep = 80
                            intStep = 90
                        Else
                            intStep = 100
                            System.Threading.Thread.Sleep(1000)
                            intStep = 110
                        End If
                        intStep = 120
                    End Try

                    intStep = 130
                Next
                intStep = 140
            End If
        End If
        intStep = 150
        Return My.Computer.FileSystem.FileExists(destinationFileName)
    End Function

    ''' <summary>
    ''' Renames with up to 5 attempts and one-second pauses. RenameFile expects a bare new name, not
    ''' a full path. The result is whether the original path still exists, so False means the rename
    ''' went through or the file was never there.
    ''' </summary>
    Public Function SafeFileRename(ByVal FileName As String, ByVal strFinalPDFName As String) As Boolean
        'Rename a file with a 5 retry, 1 second pause if the file can not be renamed
        Dim intStep As Integer
        If FileName <> strFinalPDFName Then
            intStep = 10
            If My.Computer.FileSystem.FileExists(FileName) Then
                intStep = 20
                For intRetry As Integer = 1 To 5
                    intStep = 30
                    Try
                        My.Computer.FileSystem.RenameFile(FileName, strFinalPDFName)
                        intStep = 50
                        Exit For
                    Catch ex As Exception
                        intStep = 70
                        If intRetry = 5 Then
                            intStep = 80
                            intStep = 90
                        Else
                            intStep = 100
                            System.Threading.Thread.Sleep(1000)
                            intStep = 110
                        End If
                        intStep = 120
                    End Try

                    intStep = 130
                Next
                intStep = 140
            End If
        End If
        intStep = 150
        Return My.Computer.FileSystem.FileExists(FileName)
    End Function
    ''' <summary>
    ''' Kills and waits for every process with the given name. Resume Next means a failure on one
    ''' process does not stop the loop from reaching the rest.
    ''' </summary>
    Public Sub KillServiceProcess(ByVal AppName As String)
        On Error Resume Next
        Dim procList As Process()
        procList = Diagnostics.Process.GetProcessesByName(AppName)
        For i As Integer = 0 To procList.Count - 1
            procList(i).Kill()
            procList(i).WaitForExit()
        Next
        Err.Clear()

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SettingsData.KillServiceProcess")
    End Sub


    ''' <summary>
    ''' Same steps as GetValidWindowsFileName, but the listed characters become "_" instead of being
    ''' removed. "a?b&amp;c" becomes "a_b_c", and \ / : still become "-" through
    ''' ReplaceNameWithValidSymbols. An empty result falls back to GetRandom.
    ''' </summary>
    Public Function GetValidWindowsFileNameReplaceWithUnderscore(ByVal strRawFileName As String) As String
10:     'Returns a valid & truncated Windows file name by replacing illegal characters with valid characters

15:     Const THIS_PROC As String = "GetValidWindowsFileName "
20:     On Error Resume Next

        Dim strFileName As String


30:     strFileName = ReplaceNameWithValidSymbols(strRawFileName)
40:     strFileName = Replace(strFileName, "?", "_") 'testing
50:     strFileName = Replace(strFileName, "/", "_") 'testing
60:     strFileName = Replace(strFileName, "\", "_") 'testing
70:     strFileName = Replace(strFileName, "*", "_") 'testing
80:     strFileName = Replace(strFileName, "<", "_") 'testing
90:     strFileName = Replace(strFileName, ">", "_") 'testing
100:    strFileName = Replace(strFileName, "|", "_") 'testing
110:    strFileName = Replace(strFileName, Chr(34), "_") 'testing double quote
120:    strFileName = Replace(strFileName, "'", "_") 'testing
130:    strFileName = Replace(strFileName, vbTab, " ") 'testing
140:    strFileName = Replace(strFileName, "&", "_") 'testing
150:    strFileName = Replace(strFileName, Chr(34), "")

160:    If strFileName = "" Then
170:        strFileName = GetRandom(100000, 999999)
180:    End If
    Err.Clear()
190:    Return strFileName
End Function

    ''' <summary>
    ''' Tries to open the file for read and write with no sharing, then closes it at once. Any
    ''' exception, whether a lock, missing access or something else, counts as in use. A file that
    ''' does not exist returns False.
    ''' </summary>
    Public Function IsFileInUse(ByVal sFile As String) As Boolean

        Try

            If My.Computer.FileSystem.FileExists(sFile) Then

                Using oStream As New IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
                End Using

            End If


        Catch ex As Exception
            Return True
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Decomposes text to Unicode form D and drops the non-spacing marks, so "é" becomes "e"
    ''' followed by nothing. The result is not recomposed. On any error, such as a Nothing input,
    ''' the original string is returned.
    ''' </summary>
    Public Function RemoveDiacritics(ByVal s As String) As String
        Const THIS_PROC As String = "FileHandling.RemoveDiacritics"
        On Error GoTo ErrorHandler

        Dim normalizedString = s.Normalize(NormalizationForm.FormD)
        Dim sbResult = New StringBuilder()

        For i = 0 To normalizedString.Length - 1
            Dim c = normalizedString(i)
            If CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then
                sbResult.Append(c)
            End If

        Next


        Return sbResult.ToString()
Proc_Exit:
' Both labels share this exit path, so any error returns the input unchanged.
ErrorHandler:
        Err.Clear()
        Return s
    End Function

    ''' <summary>
    ''' Copies the source into a new GUID temp folder as base name + ".pdf", whatever the source's
    ''' extension. The returned string is that path with ".PASSWORD" added, a suffix the file on
    ''' disk does not have. A failed copy returns just ".PASSWORD". If the destination already
    ''' exists, the result is Nothing.
    ''' </summary>
    Public Function CopyFileToTempFolder(ByVal strSourceFile As String) As String
        On Error GoTo vbErrorHandler
        Dim strDestFile As String = ""
        Dim strFolder As String = ""

        strFolder = GetTempSubFolder()
        strDestFile = fncClearEndSlash(strFolder) & "\" & GetFileNameWithoutExtension(strSourceFile) & ".pdf"

        ' The folder is new for each call, so this check normally passes and the copy runs.
        If Not My.Computer.FileSystem.FileExists(strDestFile) Then
            On Error Resume Next
            My.Computer.FileSystem.CopyFile(strSourceFile, strDestFile)

            If Err.Number <> 0 Then
                strDestFile = ""
            End If
            Err.Clear()

            strDestFile = strDestFile + ".PASSWORD"
            Return strDestFile
        End If
        Exit Function
vbErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.CopyFileToTempFolder")

    End Function

End Module
