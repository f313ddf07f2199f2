Option Strict Off
Option Explicit On

Module mFileHandling

    Function ComputerName() As String
        ComputerName = System.Net.Dns.GetHostName
    End Function


    ''' <summary>
    ''' Returns the first address the host lookup lists, of whatever family; on failure the handler
    ''' runs and Nothing is returned.
    ''' </summary>
    Public Function IPAddress() As String
        On Error GoTo Err_

10:     Dim strComputerName As String
20:     Dim strIPAddress As String

40:     strComputerName = System.Net.Dns.GetHostName
50:     strIPAddress = System.Net.Dns.GetHostByName(strComputerName).AddressList(0).ToString
70:     IPAddress = strIPAddress


        Exit Function
Err_:
150:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.IPAddress")
    End Function

    Function ComputerUserName() As String
        ComputerUserName = System.Environment.UserName
    End Function

    ''' <summary>
    ''' Digits (codes 48 to 57) and backspace (8) pass; any other key is overwritten with Chr(0)
    ''' through the ByRef argument.
    ''' </summary>
    Public Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
        Dim lngKeyAscii As Long = Asc(KeyChar)

        If (lngKeyAscii < 48 Or lngKeyAscii > 57) And Not (lngKeyAscii = 8) Then
            KeyChar = Chr(0)
        End If

        Err.Clear()
    End Sub

    ''' <summary>
    ''' The quarter is (month - 1) \ 3 + 1: in May, (5 - 1) \ 3 + 1 = 2, giving 1 April of this
    ''' year.
    ''' </summary>
    Public Function GetThisQuarterStartDate() As Date
10:     On Error GoTo Err_

20:     Dim lngQuarter As Integer = (Now.Month - 1) \ 3 + 1

40:     Select Case lngQuarter
            Case 1
50:             GetThisQuarterStartDate = DateSerial(Year(Now), 1, 1)
60:         Case 2
70:             GetThisQuarterStartDate = DateSerial(Year(Now), 4, 1)
80:         Case 3
90:             GetThisQuarterStartDate = DateSerial(Year(Now), 7, 1)
100:        Case 4
110:            GetThisQuarterStartDate = DateSerial(Year(Now), 10, 1)
120:    End Select

130:    Exit Function
Err_:
150:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetThisQuarterStartDate")
    End Function

    ''' <summary>
    ''' Backslash, slash and colon become hyphens first; then ? * &lt; &gt; | double quote and
    ''' apostrophe are removed and tabs become spaces. Errors are swallowed.
    ''' </summary>
    Public Function GetValidWindowsFileName(strRawFileName As String) As String
10:     On Error Resume Next

        Dim strFileName As String

20:     strFileName = ReplaceNameWithValidSymbols(strRawFileName)
30:     strFileName = Replace(strFileName, "?", "")
40:     strFileName = Replace(strFileName, "/", "")
50:     strFileName = Replace(strFileName, "\", "")
60:     strFileName = Replace(strFileName, Chr(42), "")
70:     strFileName = Replace(strFileName, "<", "")
80:     strFileName = Replace(strFileName, ">", "")
90:     strFileName = Replace(strFileName, "|", "")
100:    strFileName = Replace(strFileName, Chr(34), "")
        strFileName = Replace(strFileName, "'", "")
        strFileName = Replace(strFileName, vbTab, " ")
110:    strFileName = Replace(strFileName, Chr(34), "")

120:    If strFileName = "" Then
            ' A name that strips to nothing gets a random six-digit number, which is not checked
            ' against existing files.
            strFileName = GetRandom(100000, 999999)
        End If

130:    Err.Clear()

140:    GetValidWindowsFileName = strFileName

    End Function

    Public Function ReplaceNameWithValidSymbols(strRawName As String) As String
10:     On Error Resume Next
        Dim strFileName As String

20:     strFileName = strRawName
30:     strFileName = Replace(strFileName, "\", "-")
40:     strFileName = Replace(strFileName, "/", "-")
50:     strFileName = Replace(strFileName, ":", "-")
60:     Err.Clear()
70:     ReplaceNameWithValidSymbols = strFileName


    End Function

    ''' <summary>
    ''' Rnd is below 1, so the result runs from Lowerbound to Upperbound - 1; (100000, 999999) never
    ''' gives 999999.
    ''' </summary>
    Public Function GetRandom(Lowerbound As Long, Upperbound As Long)
        Randomize()
        GetRandom = Int(((Upperbound - Lowerbound) * Rnd) + Lowerbound)
    End Function


    Public Function GetExtensionNameFromFileName(strFileName As String) As String
        'Extract extension from a file name which is a location of a file
        'Example: c:\Windows\abc.txt, it will return ".txt".

        Dim position As Long
        Dim strExtensionName As String

        position = InStrRev(strFileName, ".")
        strExtensionName = Right(strFileName, Len(strFileName) - position)

        If Not (strExtensionName = "") And Not (position = 0) Then
            strExtensionName = "." & strExtensionName
        End If


        GetExtensionNameFromFileName = strExtensionName
        Exit Function

    End Function


    Public Function GetDomainNameFromEmail(strEmail As String) As String
10:     On Error Resume Next


        Dim iPos As Integer
20:     iPos = 0
        Dim strDomainName As String
30:     strDomainName = ""

40:     iPos = InStr(strEmail, "@")

50:     If iPos > 0 Then

60:         strDomainName = Right(strEmail, Len(strEmail) - iPos)

70:     End If


80:     Err.Clear()

90:     GetDomainNameFromEmail = Trim(strDomainName)

    End Function
    ''' <summary>
    ''' Only one trailing slash or backslash is removed: "c:\temp\\" keeps one.
    ''' </summary>
    Public Function fncClearEndSlash(strPath As String) As String
10:     On Error Resume Next

20:     If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
30:         fncClearEndSlash = Left(strPath, Len(strPath) - 1)
40:     Else
50:         fncClearEndSlash = strPath
60:     End If
70:     Err.Clear()

    End Function
    Public Function fncGetFolderPath(ByVal strFilePath As String) As String


10:     'This will get the folder

        'for example, if the input is: c:\abc.doc
        'it will get:c:\

        'Returns only up to and includes the right most \

20:     On Error Resume Next
        Dim i As Integer

30:     For i = Len(strFilePath) To 0 Step -1

40:         If Mid(strFilePath, i, 1) = "\" Then

50:             Exit For

60:         End If

70:     Next i
80:     Err.Clear()


90:     fncGetFolderPath = Left(strFilePath, i)

    End Function

    Public Function fncGetFileName(strLocation) As String
        'This will tell you the file name by given a whole path
        'for example: given c:\windows\abc.txt, it will get abc.txt

10:     On Error Resume Next
20:     Dim i
        Dim strName As String
30:     For i = Len(strLocation) To 1 Step -1
40:         If Mid(strLocation, i, 1) = "\" Or Mid(strLocation, i, 1) = "/" Then

50:             strName = Mid(strLocation, i + 1)
60:             Exit For
70:         End If
80:     Next i
90:     Err.Clear()
        ' Without a slash or backslash strName is never set, so "abc.txt" gives Nothing, not the
        ' name.
        fncGetFileName = strName

    End Function
    Public Function fncGetOnlyUserNameFromLoginBox(strLocation) As String
10:     On Error Resume Next
20:     Dim strReply As String = ""
30:     Dim i As Integer

40:     For i = Len(strLocation) To 1 Step -1
50:         If Mid(strLocation, i, 1) = "\" Or Mid(strLocation, i, 1) = "/" Then
60:             strReply = Mid(strLocation, i + 1)

70:             Exit For

80:         End If

90:     Next i

100:    If strReply = "" Then
110:        strReply = strLocation
120:    End If


130:    fncGetOnlyUserNameFromLoginBox = strReply

140:    Err.Clear()
    End Function
    Function IsImageFile(filename As String) As Boolean

        Dim strExtensionName As String = GetExtensionNameWithoutDotFromFileName(filename)

        ' The test is case-sensitive and limited to these three: "a.JPG" and "a.jpeg" do not
        ' count.
        If strExtensionName = "jpg" OrElse strExtensionName = "png" OrElse strExtensionName = "gif" Then

        Else
            Return False
        End If

        Return True

    End Function

    Public Function GetExtensionNameWithoutDotFromFileName(strFileName As String) As String
10:     'Extract extension from a file name which is a location of a file
20:     'Example: c:\Windows\abc.txt, it will return "txt".

30:     On Error Resume Next
        Dim position As Long
        Dim strReply As String

40:     position = InStrRev(strFileName, ".")


50:     strReply = Right(strFileName, Len(strFileName) - position)

70:     Err.Clear()

80:     GetExtensionNameWithoutDotFromFileName = strReply

    End Function

    Public Function fncGetTempPath() As String
10:     On Error GoTo Err_
20:     fncGetTempPath = My.Computer.FileSystem.SpecialDirectories.Temp
30:     Exit Function
Err_:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.TemporaryPath")
    End Function

    Public Function TrimServerDisplayName(ByVal strURL As String) As String
        'removes http:// and https:// from a server address
        Dim strReply As String

        strReply = LCase(strURL)
        strReply = Replace(strReply, "http://", "")
        strReply = Replace(strReply, "https://", "")

        TrimServerDisplayName = fncClearEndSlash(strReply)


    End Function

    ''' <summary>
    ''' Matches do not overlap: "aa" in "aaaa" counts 2, not 3. Empty text or an empty search string
    ''' returns 0.
    ''' </summary>
    Public Function StringCountOccurrences(strText As String, strFind As String, Optional lngCompare As CompareMethod = CompareMethod.Binary) As Long

10:     On Error Resume Next
20:     Dim lngPos0 As Long
30:     Dim lngPos1 As Long
40:     Dim lngCount As Long

50:     If Len(strText) = 0 Then
            Exit Function
        End If

60:     If Len(strFind) = 0 Then
            ' An empty search string would match at every position without advancing, so this exit
            ' keeps the loop finite.
            Exit Function
        End If

70:     lngPos0 = 1

80:     Do
90:         lngPos0 = InStr(lngPos0, strText, strFind, lngCompare)
100:        lngPos1 = lngPos0
110:        If lngPos0 > 0 Then
120:            lngCount = lngCount + 1
130:            lngPos0 = lngPos0 + Len(strFind)
140:        End If
150:    Loop Until lngPos0 = 0

160:    StringCountOccurrences = lngCount

    End Function
    ''' <summary>
    ''' Returns src values containing /siteassets/lists/, joined with CrLf. They are cut from the
    ''' lower-cased body, so they come back lower case. A body with no img tag gives Nothing.
    ''' </summary>
    Public Function GetAllImagesUrlsFromHTML(strBody As String) As String
10:     'in HTML body, to find all  images urls, then combine them with return

        'WHATIF STARTS
        'if the images are from SharePoint, and the embed method is from the html 
        'off OneNote exported from SharePoint list, then only return the images from 
        'Site Assets library.
        'WHATIF ENDS

20:     'NOTES BELOW:
        'This function only works for images 1) are from site assets library.
        'eg: <img id="pastedImage" alt="description of the image" src="/MySite/SiteAssets/Lists/Test1/My%20Document/clip_image002.png" data-mce-src="/MySite/SiteAssets/Lists/Test1/My%20Document/clip_image002.png" />
        'In this example, it will return the /MySite/SiteAssets/Lists/Test1/My%20Document/clip_image002.png

30:     '2) may have other prefixes, but are not a part of the img html.
        'eg: blab<img src="http://www.microsoft.com/pic/a.png" />

40:     Dim lngCount As Long, lngPos0 As Integer, lngPos1 As Integer
50:     Dim i As Long, lngPosStart As Integer, lngPosEnd As Integer, strValue As String
60:     Dim strExpression0 As String
80:     Dim strImageIDs As String = ""
        ' Searching the lower-case copy lets "<IMG" and "SRC=" match too.
        Dim strBodyLC As String

90:     strBodyLC = LCase(strBody)

110:    On Error GoTo Err_
120:    lngCount = StringCountOccurrences(strBodyLC, "<img")
130:    lngPos0 = 1

140:    On Error Resume Next

150:    If lngCount > 0 Then


160:        For i = 1 To lngCount

170:            lngPos0 = InStr(lngPos0, strBodyLC, "<img")    'find first image in body
180:            lngPos1 = InStr(lngPos0, strBodyLC, "src=""") 'find first src in body after the first image
190:            strExpression0 = """"
200:            If lngPos1 = 0 Then
210:                lngPos1 = InStr(lngPos0, strBodyLC, "src='") 'find first src in body after the first image before we check a single quote
220:                strExpression0 = "'"
230:            End If

240:            If lngPos1 > 0 Then

250:                lngPosStart = InStr(lngPos1, strBodyLC, strExpression0) 'find position of left quote after src
260:                If lngPosStart > 0 Then

270:                    lngPosEnd = InStr(lngPosStart + 1, strBodyLC, strExpression0) 'find position of right quote after src
280:                    If lngPosEnd > 0 Then


290:                        strValue = (Mid(strBodyLC, lngPosStart + 1, lngPosEnd - lngPosStart - 1))


300:                        If InStr(LCase(strValue), "/siteassets/lists/") > 0 Then 'only look for site assets here
310:                            If strImageIDs = "" Then
320:                                strImageIDs = strValue
330:                            Else
340:                                strImageIDs = strImageIDs & vbCrLf & strValue
350:                            End If
360:                        End If

370:                    End If
380:                End If
390:            End If

400:            lngPos0 = lngPos0 + 1
410:        Next i

420:        GetAllImagesUrlsFromHTML = strImageIDs

430:    End If


440:    Exit Function
Err_:
450:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAllImagesUrlsFromHTML")
    End Function


    ''' <summary>
    ''' ".exe" is added to strApp and the file is started from the add-in folder, not the working
    ''' directory.
    ''' </summary>
    Public Sub subExecute(strApp As String, strCommand As String)
10:     On Error GoTo Err_
        Dim strAppPath As String
        Dim IEPath As String

20:     strAppPath = GetAppFolderPath()

30:     IEPath = fncClearEndSlash(strAppPath) & "\" & strApp & ".exe"

40:     System.Diagnostics.Process.Start(IEPath, strCommand)

50:     Exit Sub
Err_:
60:     Call subGlobalErrorHandler(Err.Description & vbCrLf & "App=" & IEPath, Err.Number, Erl, "FileModule.subExecute")
    End Sub

    Public Sub subExecuteMSI(ByVal strFullAppPath As String, strCommand As String)
10:     On Error GoTo Err_
20:     System.Diagnostics.Process.Start(strFullAppPath, strCommand)
30:     Exit Sub
Err_:
40:     Call subGlobalErrorHandler(Err.Description & vbCrLf & "App=" & strFullAppPath, Err.Number, Erl, "FileModule.subExecuteMSI")
    End Sub

    Public Function GetRootSiteURL(ByVal strRawSite As String) As String
10:     'input is either root site or a deep site, it will return the root site
20:     On Error Resume Next

30:     Dim intPosition As Integer
        Dim strReply As String


40:     strReply = strRawSite

50:     intPosition = InStr(9, strReply, "/")

60:     If intPosition > 0 Then
70:         strReply = Left(strReply, intPosition)
80:     End If

90:     GetRootSiteURL = strReply

100:    Err.Clear()
    End Function

    Public Sub ExecuteShell(ByVal strFileorURL As String)
10:     On Error Resume Next

20:     System.Diagnostics.Process.Start(strFileorURL)

30:     Err.Clear()
    End Sub

    Public Function GetAppFolderPath() As String
        'get the location of the app which is not the default application path
10:     On Error GoTo Err_
        Dim AddinPath As String
20:     AddinPath = System.Reflection.Assembly.GetExecutingAssembly.CodeBase
30:     AddinPath = New System.Uri(AddinPath).LocalPath
40:     AddinPath = Replace(AddinPath, "/", "\")
50:     AddinPath = fncGetFolderPath(AddinPath)

60:     GetAppFolderPath = AddinPath

70:     Exit Function
Err_:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAppFolderPath")
    End Function


    Public Function GetFileNameWithoutExtension(strFileName As String) As String
10:     ' 1. if given \windows\system32\celwks.dll, then return celwks
20:     ' 2.if given celwks.dll, it will return celwks

30:     On Error Resume Next
        Dim strReply As String
        ' InStrRev finds the last dot, so "a.b.dll" gives "a.b". With no dot, Left gets -1 and
        ' raises; Resume Next skips the assignment and the whole name stays.
        Dim intLocation As Long

40:     strReply = fncGetFileName(strFileName)
50:     If strReply = "" Then
            ' fncGetFileName returns Nothing for a bare name, so the input itself is used.
            strReply = strFileName
        End If


60:     intLocation = InStrRev(strReply, ".")

70:     strReply = Left(strReply, intLocation - 1)

80:     Err.Clear()

90:     GetFileNameWithoutExtension = strReply

    End Function


    Public Function AppendNewStringToContent(ByVal strContent As String, ByVal strNewString As String, ByVal strWordToFind As String) As String
        'this is needed in converting rules into text
        'this function will add a new string to the main string after a word or string is found
        'for example:
        'strContent= "where the browser ' {[FIELD-PROPERTY:sender of the item address]}=""..."""
        'strWordToFind = " {[FIELD-PROPERTY"


        'strNewString = " when ' ""
        'RETURN:
        'strContent= "where the browser ' {[FIELD-PROPERTY" & vbCrLf & " when ' " & vbCrLf & ":sender of the item address]}=""..."""

10:     Dim strTemp1 As String = ""
20:     Dim strTemp2 As String = ""
30:     Dim strEndString As String = ""

50:     On Error Resume Next

60:     strEndString = strContent

        ' The new string goes on its own line after the first match: "abcXYdef" with word "XY" and
        ' new string "n" gives "abcXY", CrLf, "n", CrLf, "def". A missing or empty word, or one
        ' that ends the content, changes nothing.
        Dim lngPosition As Long
70:     lngPosition = InStr(strContent, strWordToFind)

80:     If lngPosition > 0 Then

90:         strTemp1 = Left(strContent, lngPosition + Len(strWordToFind) - 1)
100:        strTemp2 = Right(strContent, Len(strContent) - lngPosition - Len(strWordToFind) + 1)

110:    End If


120:    If strTemp1 <> "" And strTemp2 <> "" Then

130:        strEndString = strTemp1 & vbCrLf & strNewString & vbCrLf & strTemp2

140:    End If

150:    Err.Clear()

160:    AppendNewStringToContent = strEndString

    End Function

    ''' <summary>
    ''' CDate is tried first in the user's culture, then an exact parse with the culture's short
    ''' date plus long time pattern, then the short date alone. The patterns use InvariantInfo, so
    ''' AM/PM and month names must be in invariant form. Empty or unparsable input gives the default
    ''' Date.
    ''' </summary>
    Public Function GetCuluturedDate(ByVal strDateString As String) As Date
10:     On Error GoTo Err_

20:     GetCuluturedDate = Nothing
110:    Dim dateUDF As Date

30:     If strDateString = "" Then
            Exit Function
        End If

40:     On Error Resume Next

50:     dateUDF = CDate(strDateString)
60:     If Err.Number <> 0 Then
70:         Err.Clear()
80:         On Error GoTo Err_

90:         Dim strCultureDate As String
100:        Dim strCultureTime As String
            Dim strCultureDateTime As String

120:        strCultureDate = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
130:        If strCultureDate = "" Then
                ' A culture with no short date pattern falls back to month-first order.
                strCultureDate = "M/d/yyyy"
            End If
140:        strCultureTime = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern
150:        If strCultureTime = "" Then
                strCultureTime = "h:mm:ss tt"
            End If
160:        strCultureDateTime = strCultureDate & " " & strCultureTime

170:        On Error Resume Next
180:        dateUDF = DateTime.ParseExact(strDateString, strCultureDateTime, System.Globalization.DateTimeFormatInfo.InvariantInfo)
190:        If Err.Number <> 0 Then
200:            Err.Clear()

                On Error Resume Next
220:            dateUDF = DateTime.ParseExact(strDateString, strCultureDate, System.Globalization.DateTimeFormatInfo.InvariantInfo)

                ' Clearing here makes a string that fits no pattern return the default Date rather
                ' than reach the handler.
                Err.Clear()
230:        End If
240:    End If
250:    GetCuluturedDate = dateUDF

260:    Exit Function
Err_:
270:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileHandling.GetCuluturedDate")
    End Function
End Module
