''' <summary>
''' Groups general helpers for paths, file names, dates, quarters, string counts, HTML image links,
''' processes and small WinForms tasks. Other parts of the program call them directly. Most routines
''' trap errors with On Error. They either pass the error to subGlobalErrorHandler with a location
''' label, or clear it and return what was built so far, so a caller can receive Nothing or the
''' default Date instead of an exception. Some helpers rely on others: GetAppFolderPath uses
''' fncGetFolderPath, GetTempFullFilePath combines GenerateGUID with fncGetTempPath, IsImageFile
''' uses GetExtensionNameWithoutDotFromFileName, and GetAllImagesUrlsFromHTML sizes its loop with
''' StringCountOccurrences.
''' </summary>
Public Module mFileHandling
    Public Function GetAppFolderPath() As String
        On Error GoTo L0

        Dim strFolder As String

        strFolder = System.Reflection.Assembly.GetExecutingAssembly.CodeBase

        strFolder = Replace(strFolder, "file:///", "")
        strFolder = Replace(strFolder, "/", "\")
        ' fncGetFolderPath keeps the last backslash, so the result ends in a separator, e.g.
        ' C:\App\Bin\.
        strFolder = fncGetFolderPath(strFolder)

        GetAppFolderPath = strFolder
    Exit Function
L0:
    subGlobalErrorHandler(Err, Erl, "FileModule.GetAppFolderPath", "")
    End Function
    Public Function GenerateGUID() As String
        On Error GoTo L0

        Dim guidResult As Guid = Guid.NewGuid()

        GenerateGUID = guidResult.ToString
    Exit Function
L0:

    subGlobalErrorHandler(Err, Erl, "FileHandling.GenerateGUID", "")
    End Function
    Public Function GetCuluturedDate(strDateString As String) As Date
        On Error GoTo L0

        Dim dtRawTime As Date
        Dim strShortDatePattern As String
        Dim strTimePattern As String
        Dim strFullPattern As String

        ' An empty input returns the default Date, whose year is 1, which IsValidDate rejects.
        If strDateString = "" Then
            Exit Function
        End If

        On Error Resume Next
        ' The runtime's own culture-aware conversion is tried first; the explicit patterns below
        ' run only if it raises.
        dtRawTime = CDate(strDateString)
        If Err.Number <> 0 Then
            Err.Clear()
            On Error GoTo L0

            ' Builds an exact pattern from the current culture's short date and long time, e.g.
            ' M/d/yyyy h:mm:ss tt; these fallbacks are used when the culture gives empty patterns.
            strShortDatePattern = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
            If strShortDatePattern = "" Then
                strShortDatePattern = "M/d/yyyy"
            End If
            strTimePattern = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern
            If strTimePattern = "" Then
                strTimePattern = "h:mm:ss tt"
            End If

            strFullPattern = strShortDatePattern & " " & strTimePattern

            On Error Resume Next
            ' The full date-and-time pattern is tried first, then the date-only pattern. If both
            ' fail, the error is cleared and dtRawTime keeps its default value.
            dtRawTime = DateTime.ParseExact(strDateString, strFullPattern,
                                                 System.Globalization.DateTimeFormatInfo.InvariantInfo)
            If Err.Number <> 0 Then
                Err.Clear()
                On Error Resume Next
                dtRawTime = DateTime.ParseExact(strDateString, strShortDatePattern,
                                                 System.Globalization.DateTimeFormatInfo.InvariantInfo)
                Err.Clear()
            End If
        End If

        GetCuluturedDate = dtRawTime
    Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "FileHandling.GetCuluturedDate", "")
    End Function
    Public Function IsValidDate(dtDate As Date) As Boolean
        On Error GoTo L0

        Dim bIsValid As Boolean

        bIsValid = True
        ' Years 0, 1, 1899 and 4501 are rejected. Year 1 is what an unset Date holds, such as the
        ' empty-input result of GetCuluturedDate.
        Select Case Year(dtDate)
            Case 0, 1, 1899, 4501
                bIsValid = False
        End Select

        IsValidDate = bIsValid
    Exit Function
L0:
    subGlobalErrorHandler(Err, Erl, "FileHandling.IsValidDate", "")
    End Function
    Public Function fncGetFolderPath(strFilePath As String) As String
        Dim intCount As Integer

        On Error Resume Next
        ' Scans from the end for the last backslash and keeps everything up to and including it,
        ' so C:\a\b.txt gives C:\a\.
        For intCount = Len(strFilePath) To 0 Step -1
            If Mid(strFilePath, intCount, 1) = "\" Then
                Exit For
            End If
        Next
        Err.Clear()

        fncGetFolderPath = Left(strFilePath, intCount)
    End Function
    Public Function fncGetFileName(strLocation) As String
        On Error Resume Next

        Dim intCount
        For intCount = Len(strLocation) To 1 Step -1
            If Mid(strLocation, intCount, 1) = "\" Or Mid(strLocation, intCount, 1) = "/" Then
                fncGetFileName = Mid(strLocation, intCount + 1)
                Exit For
            End If
        Next
        Err.Clear()
    End Function
    Public Sub subExecuteMSI(strFullAppPath As String, strCommand As String)
        On Error GoTo L0

        System.Diagnostics.Process.Start(strFullAppPath, strCommand)
    Exit Sub
L0:
    subGlobalErrorHandler(Err, Erl, "FileModule.subExecuteMSI", "")
    End Sub
    Public Function IsImageFile(filename As String) As Boolean
        Dim strExt As String
        strExt = GetExtensionNameWithoutDotFromFileName(filename)

        ' The comparison is case-sensitive, so only lower-case jpg, png and gif match; photo.JPG
        ' returns False.
        Select Case strExt
            Case "jpg", "png", "gif"
                Return True
            Case Else
                Return False
        End Select

    End Function
    Public Function GetExtensionNameWithoutDotFromFileName(strFileName As String) As String
        'This gets the file extension o anh filename
        'E.g. Document.pdf gives you pdf

        On Error Resume Next

        Dim strExtName As String
        Dim lngDotPlace As Long

        ' InStrRev finds the last dot, so archive.tar.gz gives gz. With no dot, lngDotPlace is 0
        ' and the result stays Nothing; a trailing dot gives an empty extension, which is not
        ' returned either.
        lngDotPlace = InStrRev(strFileName, ".")
        strExtName = Right(strFileName, Len(strFileName) - lngDotPlace)

        If strExtName <> "" And lngDotPlace <> 0 Then
            GetExtensionNameWithoutDotFromFileName = strExtName
        End If

        Err.Clear()
    End Function
    Public Function fncGetTempPath() As String
        On Error GoTo L0

        fncGetTempPath = My.Computer.FileSystem.SpecialDirectories.Temp
    Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "FileModule.TemporaryPath", "")

    End Function
    Public Function GetTempFullFilePath() As String
        On Error GoTo L0
        Dim strTempFileName As String
        ' A new GUID name is generated on every call, so repeated calls get different temp file
        ' paths.
        strTempFileName = mFileHandling.GenerateGUID() & ".txt"
        GetTempFullFilePath = IO.Path.Combine(fncClearEndSlash(fncGetTempPath()), strTempFileName)

    Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "FileModule.GetTempFullFilePath", "")

    End Function
    Public Function TrimServerDisplayName(strURL As String) As String
        Dim strResult As String

        strResult = LCase(strURL)
        strResult = Replace(strResult, "http://", "")
        strResult = Replace(strResult, "https://", "")

        TrimServerDisplayName = fncClearEndSlash(strResult)
    End Function
    Public Function StringCountOccurrences(strText As String, strFind As String, Optional ByVal lngCompare As CompareMethod = vbBinaryCompare) As Long
        On Error Resume Next

        Dim lngInstanceCount As Long
        Dim lngStartAt As Long
        Dim lngLastOccurrence As Long

        ' Empty text or an empty search string returns 0 at once.
        If Len(strText) = 0 Or Len(strFind) = 0 Then Exit Function
        lngStartAt = 1

        ' Each hit moves the search start past the whole match, so occurrences don't overlap: aaaa
        ' searched for aa counts 2. InStr returns 0 after the last hit, which ends the loop.
        Do
            lngStartAt = InStr(lngStartAt, strText, strFind, lngCompare)
            lngLastOccurrence = lngStartAt

            If lngStartAt > 0 Then
                lngInstanceCount = lngInstanceCount + 1
                lngStartAt = lngStartAt + (Len(strFind))
            End If
        Loop While lngStartAt

        StringCountOccurrences = lngInstanceCount
    End Function
    Public Function GetAllImagesUrlsFromHTML(strBody As String) As String
        On Error GoTo L0

        Dim strTempBody As String
        Dim strURLs As String
        Dim strImgSection As String
        Dim intImgPoint As Long
        Dim intCounter As Long
        Dim intSrcStart As Integer
        Dim strDelimiter As String
        Dim strImgUrl As String
        Dim intURLPoint As Integer
        Dim intNextDoubleQuote As Integer


        strURLs = ""

        ' The search runs on a lower-cased copy, so tag matching ignores case and the returned
        ' URLs are lower case.
        strTempBody = LCase(strBody)

        Dim intImgCount As Long

        On Error GoTo L0
        ' The count of <img occurrences sets how many passes the loop makes; each pass finds the
        ' next tag from intImgPoint.
        intImgCount = StringCountOccurrences(strTempBody, "<img")

        intImgPoint = 1
        On Error Resume Next
        If intImgCount > 0 Then
            For intCounter = 1 To intImgCount
                intImgPoint = InStr(CInt(intImgPoint), strTempBody, "<img")
                ' A double-quoted src is preferred; the single-quoted form is tried only when no
                ' src=" follows the tag start.
                intSrcStart = InStr(CInt(intImgPoint), strTempBody, "src=""")
                strDelimiter = """"

                If intSrcStart = 0 Then
                    'Try another delimiter
                    intSrcStart = InStr(CInt(intImgPoint), strTempBody, "src='")
                    strDelimiter = "'"
                End If

                If intSrcStart > 0 Then
                    'Need to get the entry right now. 
                    'Find the next double quote 
                    intURLPoint = InStr(intSrcStart, strTempBody, strDelimiter)
                    If intURLPoint > 0 Then
                        intNextDoubleQuote = InStr(intURLPoint + 1, strTempBody, strDelimiter)
                        If intNextDoubleQuote > 0 Then
                            strImgUrl = Mid(strTempBody, intURLPoint + 1, intNextDoubleQuote - intURLPoint - 1)

                            ' Only images under a /siteassets/lists/ path are kept, with CRLF
                            ' between entries.
                            If InStr(LCase(strImgUrl), "/siteassets/lists/") > 0 Then
                                If strURLs = "" Then
                                    strURLs = strImgUrl
                                Else
                                    strURLs = strURLs & vbCrLf & strImgUrl
                                End If
                            End If
                        End If
                    End If
                End If

                ' Moving one past the current tag start makes the next InStr find the following
                ' <img.
                intImgPoint = intImgPoint + 1
            Next
            ' With no <img tags this line is skipped and the result stays Nothing.
            GetAllImagesUrlsFromHTML = strURLs
        End If

    Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "FileModule.GetAllImagesUrlsFromHTML", "")
    End Function
    Public Function GetRootSiteURL(strRawSite As String) As String
        'This constraints the maximum char length which is only 9. "https://" is the check point for net path count

        Dim strResult As String
        On Error Resume Next


        Dim intString As Integer

        strResult = strRawSite
        intString = InStr(9, strResult, "/")
        If intString > 0 Then
            strResult = Left(strResult, intString)
        End If

        GetRootSiteURL = strResult
        Err.Clear()
    End Function
    Public Sub ExecuteShell(strFileorURL As String)
        On Error Resume Next

        ' Any failure from Process.Start is cleared, so the caller gets no sign that nothing
        ' opened.
        System.Diagnostics.Process.Start(strFileorURL)
        Err.Clear()
    End Sub
    Public Function GetThisQuarterStartDate() As Date
        On Error GoTo L0

        Dim dtTempDate As Date
        Dim intQuarter As Integer

        ' Integer division maps months to quarters: May gives (5-1)\3+1 = 2, so the quarter starts
        ' on 1 April.
        intQuarter = (Month(Now) - 1) \ 3 + 1

        Select Case intQuarter
            Case 1
                dtTempDate = DateSerial(Year(Now), 1, 1)
            Case 2
                dtTempDate = DateSerial(Year(Now), 4, 1)
            Case 3
                dtTempDate = DateSerial(Year(Now), 7, 1)
            Case 4
                dtTempDate = DateSerial(Year(Now), 10, 1)
        End Select

        GetThisQuarterStartDate = dtTempDate

    Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "FileModule.GetThisQuarterStartDate", "")
    End Function
    Public Function GetLastQuarterStartDate() As Date
        On Error GoTo L0

        Dim dtTempDate As Date
        Dim intQuarter As Integer
        Dim intYear As Integer

        intQuarter = (Month(Now) - 1) \ 3 + 1
        ' In the first quarter the previous quarter is Q4 of the year before, so in February the
        ' result is 1 October of last year.
        If intQuarter > 1 Then
            intQuarter = intQuarter - 1
            intYear = Year(Now)
        Else
            intQuarter = 4
            intYear = Year(Now) - 1
        End If

        Select Case intQuarter
            Case 1
                dtTempDate = DateSerial(intYear, 1, 1)
            Case 2
                dtTempDate = DateSerial(intYear, 4, 1)
            Case 3
                dtTempDate = DateSerial(intYear, 7, 1)
            Case 4
                dtTempDate = DateSerial(intYear, 10, 1)
        End Select

        GetLastQuarterStartDate = dtTempDate

    Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "FileModule.GetLastQuarterStartDate", "")
    End Function
    Public Function GetLastQuarterEndDate() As Date
        On Error GoTo L0

        Dim dtTempDate As Date
        Dim intQuarter As Integer
        Dim intYear As Integer

        ' Uses the same step back to the previous quarter as GetLastQuarterStartDate but returns
        ' its last day. Each end day can be fixed because March, June, September and December
        ' never change length.
        intQuarter = (Month(Now) - 1) \ 3 + 1
        If intQuarter > 1 Then
            intQuarter = intQuarter - 1
            intYear = Year(Now)
        Else
            intQuarter = 4
            intYear = Year(Now) - 1
        End If

        Select Case intQuarter
            Case 1
                dtTempDate = DateSerial(intYear, 3, 31)
            Case 2
                dtTempDate = DateSerial(intYear, 6, 30)
            Case 3
                dtTempDate = DateSerial(intYear, 9, 30)
            Case 4
                dtTempDate = DateSerial(intYear, 12, 31)
        End Select

        GetLastQuarterEndDate = dtTempDate

    Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "FileModule.GetLastQuarterEndDate", "")
    End Function
    Public Function fncGetOnlyUserNameFromLoginBox(strLocation) As String
        On Error Resume Next

        Dim intCount As Integer

        fncGetOnlyUserNameFromLoginBox = ""

        For intCount = Len(strLocation) To 1 Step -1
            If Mid(strLocation, intCount, 1) = "\" Or Mid(strLocation, intCount, 1) = "/" Then
                fncGetOnlyUserNameFromLoginBox = Mid(strLocation, intCount + 1)
                Exit For
            End If
        Next

        'There is no domain name in a login box. This is just a username. 
        If fncGetOnlyUserNameFromLoginBox = "" Then
            fncGetOnlyUserNameFromLoginBox = strLocation
        End If

        Err.Clear()
    End Function
    Public Function GetLeadingZeroFormat(strValue As String) As String
        On Error GoTo L0

        Dim strResult As String

        strResult = strValue

        ' Pads only single characters: 7 becomes 07, while 12 or an empty string pass through
        ' unchanged.
        If Len(strResult) = 1 Then
            strResult = "0" & strResult
        End If

        GetLeadingZeroFormat = strResult
    Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "CaseForm.GetLeadingZeroFormat", "")

    End Function
    Public Sub KillAllProcesses(AppName As String)
        On Error Resume Next

        ' Every process with this name is killed and waited for in turn; any error is swallowed by
        ' Resume Next.
        Dim myProcesses As Process() = Process.GetProcessesByName(AppName)

        For counter As Integer = 0 To myProcesses.Count - 1
            myProcesses(counter).Kill()
            myProcesses(counter).WaitForExit()
        Next

        Err.Clear()

        Exit Sub
    End Sub
    Public Function IdealTextColor(ByVal bg As System.Drawing.Color) As System.Drawing.Color
        'code from: http://www.codeproject.com/KB/GDI-plus/IdealTextColor.aspx

        On Error Resume Next

        Dim nThreshold As Integer = 105
        ' Computes the background's weighted luminance (0.299 R, 0.587 G, 0.114 B). Black is
        ' picked when 255 minus it is under 105, i.e. luminance above 150. Yellow (255,255,0)
        ' gives 226, so black; navy (0,0,128) gives 15, so white.
        Dim bgDelta As Integer = Convert.ToInt32((bg.R * 0.299) + (bg.G * 0.587) + (bg.B * 0.114))
        Dim foreColor As System.Drawing.Color = If((255 - bgDelta < nThreshold), System.Drawing.Color.Black, System.Drawing.Color.White)

        Return foreColor
    End Function
    Public Sub ShowPopUpMenuButton(mnu As ContextMenuStrip, ByVal btn As Button)
        On Error GoTo L0

        ' Opens the menu at the button's lower-left corner in screen coordinates, so it drops down
        ' right under the button.
        mnu.Show(btn.PointToScreen(New Point(0, btn.Height)))

    Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mGenericFunctions.ShowPopUpMenuButton", "")
    End Sub
    Public Function GetValidWindowsFileName2(strRawFileName As String) As String
        Dim strResult As String

        On Error Resume Next

        ' Colons become dashes and both slashes become dots, so a/b:c becomes a.b-c. The other
        ' listed characters, including brackets and both quote marks, are removed.
        strResult = Replace(strRawFileName, ":", "-")
        strResult = Replace(strResult, "?", "")
        strResult = Replace(strResult, "/", ".")
        strResult = Replace(strResult, "\", ".")
        strResult = Replace(strResult, "*", "")
        strResult = Replace(strResult, "<", "")
        strResult = Replace(strResult, ">", "")
        strResult = Replace(strResult, "[", "")
        strResult = Replace(strResult, "]", "")
        strResult = Replace(strResult, "|", "")
        strResult = Replace(strResult, """", "")
        strResult = Replace(strResult, "'", "")

        GetValidWindowsFileName2 = strResult
    End Function
    Public Function GetFilePathWithoutExtension(strFileName As String) As String
        'This is the reverse of the get extension name from filename function
        'It returns c:\documents\chapter1.doc as c:\documents\chapter1
        'Extension names should be 3-4 alpha characters

        Dim lngDotPlace As Long
        Dim strResult As String

        On Error Resume Next

        strResult = strFileName
        lngDotPlace = InStrRev(strResult, ".")
        ' With no dot, Left gets -1 and raises; Resume Next leaves strResult as the input, which
        ' is returned unchanged.
        strResult = Left(strResult, lngDotPlace - 1)

        GetFilePathWithoutExtension = strResult

        Err.Clear()
    End Function
    Public Function Get255charactersOnly(strContent As String) As String
        On Error GoTo L0

        'A smaller field in JIRA only uses 256 characters. Trim everything
        'otherwise you get an error

        Dim strResult As String

        strResult = strContent
        ' Caps the text at 254 characters: a 300-character string keeps its first 254, and
        ' anything up to 254 is returned as is.
        If Len(strResult) > 254 Then
            strResult = Left(strResult, 254)
        End If
        Get255charactersOnly = strResult

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "mGenericFunctions.Get255charactersOnly", "")
    End Function
End Module
