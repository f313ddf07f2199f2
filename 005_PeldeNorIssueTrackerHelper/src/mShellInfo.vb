''' <summary>
''' Finds an image's pixel dimensions through the Windows Shell, shrinks them to fit a 600 by 800
''' box when the image is wider than 600, and rewrites the matching img tag in an HTML body with the
''' new width and height. IsImageWiderThan600Pixel is the usual entry point: it reads a "W x H"
''' string through GetShell32NameSpace and GetImageDimensionFromShell, then sizes it with
''' BestFitSize. UpdateHTMLBodyWith then uses those sizes on the HTML. Shell values are trimmed by
''' one character at each end before use. Most routines report errors to subGlobalErrorHandler
''' together with Erl, which reads the numeric line labels.
''' </summary>
Public Module mShellInfo

    ''' <summary>
    ''' Scales with the smaller of the two ratios, so neither side goes past its limit and the
    ''' aspect ratio is kept. For example, 1200x900 into 600x800 gives rX 0.5 and rY 0.889, so the
    ''' result is 600x450. A source that already fits is returned unchanged and is never enlarged.
    ''' </summary>
    Public Sub BestFitSize _
    (ByVal srcW As Integer, ByVal srcH As Integer, ByVal dstW As Integer, ByVal dstH As Integer, ByRef bfW As Integer, ByRef bfH As Integer)

10:     On Error GoTo ErrorHandler


30:     If srcW > dstW Or srcH > dstH Then

40:         Dim rX As Single = dstW / srcW

50:         Dim rY As Single = dstH / srcH

60:         If (rX < rY) Then

70:             bfW = dstW

80:             bfH = (srcH * rX)

90:         Else

100:            bfH = dstH

110:            bfW = (srcW * rY)

120:        End If

130:    Else

140:        bfW = srcW

150:        bfH = srcH

160:    End If


170:    Exit Sub

' If an error occurs before either ByRef output is set, the caller's values for bfW and bfH stay
' as they were.
ErrorHandler:
180:    Call subGlobalErrorHandler(Err, Erl, "ShellInfo.BestFitSize", "")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Reads one fixed detail column of the file's folder and returns its text with the first and
    ''' last characters removed. Below Windows version 6 it returns Nothing, which VB string
    ''' comparison treats as equal to "".
    ''' </summary>
    Public Function GetImageDimensionFromShell(ByVal ImageFilePath As String, Optional blnAlt As Boolean = False) As String

        ' http://support.microsoft.com/kb/178594
        ' http://www.codeproject.com/Articles/6176/Retrieving-extended-file-properties-from-Windows
        ' http://msdn.microsoft.com/en-us/library/windows/desktop/ms724475(v=vs.85).aspx ???UINT16 GetProfileInt(https://msdn.microsoft.com/en-us/library/aa909784.aspx

        If IsWindowsOS6AndAbove() = False Then
            Exit Function
        End If

        ' Any failure here, such as a missing folder or file, is skipped rather than raised, so
        ' the value read stays empty and the function returns "".
        On Error Resume Next

20:     Dim fInfo As System.IO.FileInfo = New System.IO.FileInfo(ImageFilePath)
        Dim objShell As Shell32.Folder = GetShell32NameSpace(fInfo.DirectoryName)
50:     Dim objFile As Shell32.FolderItem = objShell.Items.Item(fInfo.Name)

60:     Dim objFilesys As Shell32.ShellFolderItem = CType(objFile, Shell32.ShellFolderItem)
70:     Dim strRawValue As String = objShell.GetDetailsOf(objFilesys, 31)

110:    GetImageDimensionFromShell = RemoveFirstAndLastInvalidInvisibleCharacters(strRawValue)
120:    Err.Clear()

        ' i need to release a a couple of objects I get back from Shell32:
130:    fInfo = Nothing
150:    objShell = Nothing
160:    objFile = Nothing
170:    objFilesys = Nothing

180:    Return GetImageDimensionFromShell

190:    Call subGlobalErrorHandler(Err, Erl, "ShellInfo.GetImageDimensionFromShell", "")
        Return GetImageDimensionFromShell

    End Function

    ''' <summary>
    ''' Creates Shell.Application from its ProgID and calls NameSpace late-bound, so no Shell object
    ''' has to be referenced at compile time. Errors are suppressed, and a failed call returns
    ''' Nothing.
    ''' </summary>
    Public Function GetShell32NameSpace(ByVal folder As Object) As Shell32.Folder

        ' Purpose   : Return a Folder object as provided by the Shell32 library
        ' Arguments : folder - Either a string directory name or a Windows Shell Special Folder code

        On Error Resume Next

        Dim typShellApplication As Type = Type.GetTypeFromProgID("Shell.Application")
        Dim objShell As Object = Activator.CreateInstance(typShellApplication)

        Return CType(typShellApplication.InvokeMember( _
            "NameSpace", _
            System.Reflection.BindingFlags.InvokeMethod, _
            Nothing, _
            objShell, _
            New Object() {folder}), Shell32.Folder)
        Err.Clear()

    End Function


    ''' <summary>
    ''' Matches columns by header name rather than by fixed index. It maps each header text to its
    ''' index until the first empty header, finds the file by a case-insensitive full-path match,
    ''' and returns only the trimmed Dimensions value. If the folder is missing or the file is not
    ''' found, it returns "".
    ''' </summary>
    Public Function GetImageDimensionFromShell2(ByVal ImageFilePath As String, Optional blnAlt As Boolean = False) As String
        On Error GoTo ErrorHandler
20:     Dim objShell As New Shell32.Shell
30:     Dim strWidth As String = ""
40:     Dim strHeight As String = ""
50:     Dim strPixels As String = ""
60:     Dim strFolder As String = fncGetFolderPath(ImageFilePath)

70:     If My.Computer.FileSystem.DirectoryExists(strFolder) Then

80:         Dim shellFolder As Shell32.Folder = GetShell32NameSpace(strFolder)

90:         Dim Cols As New Dictionary(Of String, Integer)
100:        For X As Integer = 0 To 32767

110:            Dim Property1 As String = shellFolder.GetDetailsOf(shellFolder.Items(), X)
120:            If String.IsNullOrEmpty(Property1) Then
130:                Exit For
                End If
150:            Cols(Property1) = X
170:        Next

180:        If Cols.Count > 0 Then
190:            If Cols.ContainsKey("Dimensions") Then

200:                For Each file As Shell32.FolderItem In shellFolder.Items
210:                    If LCase(file.Path) = LCase(ImageFilePath) Then
220:                        strWidth = shellFolder.GetDetailsOf(file, Cols("Width"))
230:                        strHeight = shellFolder.GetDetailsOf(file, Cols("Height"))
240:                        strPixels = shellFolder.GetDetailsOf(file, Cols("Dimensions"))
250:                        Exit For
                        End If
270:                Next

280:            End If
290:        End If

300:        Cols.Clear()
310:        Cols = Nothing
320:        shellFolder = Nothing

330:    End If


430:    Return RemoveFirstAndLastInvalidInvisibleCharacters(strPixels)

' On an error the function returns Nothing.
ErrorHandler:
450:    Call subGlobalErrorHandler(Err, Erl, "ShellInfo.GetImageDimensionFromShell2", "")
        Exit Function
    End Function


    ''' <summary>
    ''' Drops exactly one character from each end without checking what those characters are. For
    ''' example, "[abc]" becomes "abc". Input must be empty or at least two characters long, because
    ''' one character gives Mid a negative length.
    ''' </summary>
    Public Function RemoveFirstAndLastInvalidInvisibleCharacters _
    (ByVal strRawValue As String) As String


        Dim strValue As String = ""

        ' Nothing also compares equal to "" here, so a null input returns "".
        If strRawValue <> "" Then
            strValue = Mid(strRawValue, 2, Len(strRawValue) - 2)
        End If

        Return strValue

    End Function


    ''' <summary>
    ''' A plain number is converted directly. Otherwise the text before the first space is trimmed
    ''' of its outer characters and converted, so "*640* px" gives 640. Text with no space, and any
    ''' conversion error, returns 0.
    ''' </summary>
    Public Function GetNumericFromPixelValue(ByVal strPixelVal As String) As Integer

10:     On Error GoTo ErrorHandler

20:     Dim intPos As Integer = 0
30:     Dim strImageWidthPxls As String = ""

40:     If IsNumeric(strPixelVal) Then
50:         Return Convert.ToInt32(strPixelVal)
60:     Else
70:         intPos = InStr(strPixelVal, " ")
80:         If intPos > 0 Then
90:             strImageWidthPxls = Trim(Left(strPixelVal, intPos - 1))
                strImageWidthPxls = RemoveFirstAndLastInvalidInvisibleCharacters(strImageWidthPxls)
100:            Return Convert.ToInt32(strImageWidthPxls)
110:        End If
120:    End If

130:    Exit Function

ErrorHandler:
140:    Call subGlobalErrorHandler(Err, Erl, "ShellInfo.GetNumericFromPixelValue", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Splits the shell string on a lowercase "x", so "1200 x 900" gives 1200 and 900. Only a width
    ''' above 600 sets the best-fit outputs, here 600x450, and returns True. Exactly 600, an empty
    ''' string or an error returns False and leaves bfWidth and bfHeight unchanged.
    ''' </summary>
    Public Function IsImageWiderThan600Pixel _
    (ByVal ImageFilePath As String, ByRef bfWidth As Integer, ByRef bfHeight As Integer) As Boolean

10:     On Error GoTo ErrorHandler

20:     Dim intCurrentWidth As Integer = 0
30:     Dim intCurrentHeight As Integer = 0
40:     Dim strDimensions As String = ""
50:     Dim arrStr As String()

60:     strDimensions = GetImageDimensionFromShell(ImageFilePath, False)
70:     If strDimensions <> "" Then

90:         arrStr = Split(strDimensions, "x")

110:        intCurrentWidth = Convert.ToInt32(Trim(arrStr(0)))
120:        intCurrentHeight = Convert.ToInt32(Trim(arrStr(1)))

130:        If intCurrentWidth > 600 Then
140:            Call BestFitSize(intCurrentWidth, intCurrentHeight, 600, 800, bfWidth, bfHeight)

150:            Return True
160:        End If
170:    End If
180:    Return False

ErrorHandler:
190:    Call subGlobalErrorHandler(Err, Erl, "ShellInfo.IsImnage800x800", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Finds the first case-insensitive occurrence of the image path and looks back for "&lt;img".
    ''' It accepts that tag only if no "&gt;" lies between the tag start and the path, which means
    ''' the path sits inside the tag. Every copy of that exact tag is then replaced with a rebuilt
    ''' tag carrying only width, height and src. For example, in `&lt;p&gt;&lt;img src="a.png"&gt;`,
    ''' "&lt;img" is at 4 and the last "&gt;" before the path is at 3, so the tag is used.
    ''' </summary>
    Public Function UpdateHTMLBodyWith _
    (ByVal strHTMLBody As String, ByVal strImagePath As String, ByVal bfWidth As Integer, ByVal bfHeight As Integer) As String

10:     On Error GoTo ErrorHandler

50:     Dim strHTML As String = strHTMLBody
60:     Dim strReplace As String = strImagePath
70:     Dim intPos As Integer
        Dim intPosImgFirst As Integer
        Dim intPosImgLast As Integer
        Dim intPosNext As Integer
80:     Dim strOriginalImgTag As String = ""
90:     Dim strtargetImgTag As String = ""


100:    intPos = InStr(LCase(strHTML), LCase(strReplace))
110:    If intPos > 0 Then
120:        intPosImgFirst = InStrRev(LCase(strHTML), "<img", intPos)
130:        If intPosImgFirst > 0 Then
140:            intPosImgLast = InStrRev(strHTML, ">", intPos)
150:            If intPosImgFirst > intPosImgLast Then
160:                intPosNext = InStr(intPos, strHTML, ">")
170:                strOriginalImgTag = Mid(strHTML, intPosImgFirst, intPosNext - intPosImgFirst + 1)

180:                strtargetImgTag = "<img width=""" & bfWidth & """ Height=""" & bfHeight & """ src=""" & strImagePath & """/>"
190:                strHTML = Replace(strHTML, strOriginalImgTag, strtargetImgTag)
200:            End If
210:        End If
220:    End If

        If strHTML = "" Then
            strHTML = strHTMLBody
        End If

230:    Return strHTML

' On an error the function returns Nothing, not the original body.
ErrorHandler:
250:    Call subGlobalErrorHandler(Err, Erl, "ShellInfo.UpdateHTMLBodyWith", "")
        Exit Function

    End Function

End Module
