' Reads an image file's pixel dimensions through the Windows Shell COM objects and uses them to
' shrink oversized images in HTML bodies. IsImageWiderThan600Pixel gets the shell's dimension text
' and splits it into width and height. For images wider than 600 it asks BestFitSize for a size
' that fits a 600 by 800 box, and UpdateHTMLBodyWith then rewrites the matching img tag with that
' size. Shell detail text is stripped of one character at each end before it is parsed.
Option Explicit On

Public Module mShellInfo

    ''' <summary>
    ''' Uses the smaller of the two scale factors so that neither side exceeds its limit, and never
    ''' enlarges a source that already fits. Example: 1200×900 into 600×800 gives ratioW 0.5 and
    ''' ratioH about 0.89, so the result is 600 and CInt(900*0.5)=450.
    ''' </summary>
    Public Sub BestFitSize(ByVal srcW As Integer, ByVal srcH As Integer, ByVal dstW As Integer, ByVal dstH As Integer, ByRef bfW As Integer, ByRef bfH As Integer)
        Dim ratioW As Single
        Dim ratioH As Single

        On Error GoTo L0

        If srcW > dstW Or srcH > dstH Then
            ratioW = dstW / srcW
            ratioH = dstH / srcH
            If ratioW < ratioH Then
                bfW = dstW
                bfH = CInt(srcH * ratioW)
            Else
                bfH = dstH
                bfW = CInt(srcW * ratioH)
            End If
        Else
            bfW = srcW
            bfH = srcH
        End If
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "ShellInfo.BestFitSize", "")

    End Sub

    ''' <summary>
    ''' Returns Nothing on Windows versions below 6. Under Resume Next, a failed step leaves its
    ''' variable unset and the following steps fail quietly too, which normally ends in an empty
    ''' string.
    ''' </summary>
    Public Function GetImageDimensionFromShell(ByVal ImageFilePath As String, Optional ByVal blnAlt As Boolean = False) As String

        If Not IsWindowsOS6AndAbove() Then Exit Function

        On Error Resume Next

        'Option for win7:
        'http://stackoverflow.com/questions/29703177/which-code-will-read-image-metadata-from-windows-for-jpegs-and-gifs-in-c-sharp
        'Win7: http://stackoverflow.com/questions/28299612/dimensions-of-image-file-other-than-image-height-and-image-width

        Dim oFile As IO.FileInfo
        Dim shMgr As Shell32.Folder
        Dim fFile As Shell32.FolderItem
        Dim sfFile As Shell32.ShellFolderItem
        Dim sDimensions As String

        oFile = New IO.FileInfo(ImageFilePath)

        shMgr = GetShell32NameSpace(oFile.DirectoryName)
        fFile = shMgr.Items.Item(oFile.Name)
        sfFile = CType(fFile, Shell32.ShellFolderItem)
        ' IsImageWiderThan600Pixel expects this detail text in a form it can split on "x".
        sDimensions = shMgr.GetDetailsOf(sfFile, 31)
        Return RemoveFirstAndLastInvalidInvisibleCharacters(sDimensions)

        Err.Clear()
        oFile = Nothing
        shMgr = Nothing
        fFile = Nothing
        sfFile = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Creates Shell.Application from its ProgID and late-binds NameSpace, so folder can be a path
    ''' string. On any failure the function returns Nothing.
    ''' </summary>
    Public Function GetShell32NameSpace(ByVal folder As Object) As Shell32.Folder
        On Error Resume Next
        Dim shApp As Object
        Dim tShell As Type

        tShell = Type.GetTypeFromProgID("Shell.Application")
        shApp = Activator.CreateInstance(tShell)
        Return DirectCast(tShell.InvokeMember("NameSpace", System.Reflection.BindingFlags.InvokeMethod, Nothing, shApp, New Object() {folder}), Shell32.Folder)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Finds the column index from the header text instead of a fixed number, then reads the
    ''' Dimensions column for the item whose path matches ImageFilePath, ignoring case. Returns ""
    ''' if the folder is missing, there is no Dimensions header, or no item matches.
    ''' </summary>
    Public Function GetImageDimensionFromShell2(ByVal ImageFilePath As String, Optional ByVal blnAlt As Boolean = False) As String
        'http://www.daniweb.com/software-development/csharp/threads/74937/image-file-properties
        Dim oShell As Shell32.Shell
        Dim f As Shell32.Folder
        Dim dicProperty As Dictionary(Of String, Integer)
        Dim strImageFolder As String
        Dim strDimensions As String = ""
        Dim i As Integer

        On Error GoTo L0

        oShell = New Shell32.Shell
        strImageFolder = fncGetFolderPath(ImageFilePath)

        If My.Computer.FileSystem.DirectoryExists(strImageFolder) Then

            f = GetShell32NameSpace(strImageFolder)
            dicProperty = New Dictionary(Of String, Integer)

            ' Headers are collected until the first empty one; a repeated header keeps its last
            ' index.
            For i = 0 To 32767
                Dim strValue As String
                strValue = f.GetDetailsOf(f.Items(), i)
                If String.IsNullOrEmpty(strValue) Then
                    Exit For
                End If
                dicProperty(strValue) = i

            Next i

            If dicProperty.Count > 0 Then 'win7
                If dicProperty.ContainsKey("Dimensions") Then
                    Dim fi As Shell32.FolderItem
                    For Each fi In f.Items
                        If LCase$(fi.Path) = LCase$(ImageFilePath) Then
                            Dim p_h As String
                            Dim p_w As String
                            ' A missing Width or Height header makes Item raise an error, which
                            ' goes to L0.
                            p_w = f.GetDetailsOf(fi, dicProperty.Item("Width"))
                            p_h = f.GetDetailsOf(fi, dicProperty.Item("Height"))
                            strDimensions = f.GetDetailsOf(fi, dicProperty.Item("Dimensions"))
                            Exit For
                        End If
                    Next
                End If
            End If

            dicProperty.Clear()
            dicProperty = Nothing
            f = Nothing
        End If


        Return RemoveFirstAndLastInvalidInvisibleCharacters(strDimensions)

L0:
        subGlobalErrorHandler(Err, Erl, "ShellInfo.GetImageDimensionFromShell2", "")

    End Function

    ''' <summary>
    ''' Drops exactly one character from each end, whatever it is. A two-character value yields "",
    ''' and a one-character value gives Mid$ a negative length, which raises an error.
    ''' </summary>
    Public Function RemoveFirstAndLastInvalidInvisibleCharacters(ByVal strRawValue As String) As String
        RemoveFirstAndLastInvalidInvisibleCharacters = ""
        If strRawValue <> "" Then
            RemoveFirstAndLastInvalidInvisibleCharacters = Mid$(strRawValue, 2, Len(strRawValue) - 2)
        End If

    End Function

    ''' <summary>
    ''' Plain numeric text converts directly. Otherwise the text before the first space is trimmed,
    ''' loses one character from each end and is converted. For example, 822 wrapped by one hidden
    ''' character on each side, followed by " pixels", gives 822. Text with no space returns 0.
    ''' </summary>
    Public Function GetNumericFromPixelValue(ByVal strPixelVal As String) As Integer
        'Input strPixelVal like 822 pixels
        'Output like 822

        Dim pointer As Integer
        Dim tmpValue As String

        On Error GoTo L0

        pointer = 0
        tmpValue = ""
        If IsNumeric(strPixelVal) Then
            GetNumericFromPixelValue = Convert.ToInt32(strPixelVal)
        Else
            pointer = InStr(strPixelVal, " ")
            If pointer > 0 Then
                tmpValue = Trim$(Left$(strPixelVal, pointer - 1))
                tmpValue = RemoveFirstAndLastInvalidInvisibleCharacters(tmpValue)
                GetNumericFromPixelValue = Convert.ToInt32(tmpValue)
            End If
        End If
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "ShellInfo.GetNumericFromPixelValue", "")

    End Function

    ''' <summary>
    ''' Example: "1200 x 900" splits into 1200 and 900; 1200 is over 600, so bfWidth becomes 600,
    ''' bfHeight becomes 450, and the result is True. A width of 600 or less returns False and
    ''' leaves the ByRef sizes untouched, whatever the height.
    ''' </summary>
    Public Function IsImageWiderThan600Pixel(ByVal ImageFilePath As String, ByRef bfWidth As Integer, ByRef bfHeight As Integer) As Boolean

        On Error GoTo L0

        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim tmpStr As String
        Dim strArr As String()
        tmpStr = ""

        tmpStr = GetImageDimensionFromShell(ImageFilePath, False)
        If tmpStr <> "" Then
            strArr = Split(tmpStr, "x")
            intWidth = Convert.ToInt32(Trim$(strArr(0)))
            intHeight = Convert.ToInt32(Trim$(strArr(1)))
            If intWidth > 600 Then
                BestFitSize(intWidth, intHeight, 600, 800, bfWidth, bfHeight)
                IsImageWiderThan600Pixel = True
            End If
        End If
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "ShellInfo.IsImnage800x800", "")

    End Function

    ''' <summary>
    ''' The path counts as inside an img tag only when the nearest "&lt;img" before it comes after
    ''' the nearest "&gt;". That whole tag, up to the next "&gt;", is replaced by one with only
    ''' width, height and src.
    ''' </summary>
    Public Function UpdateHTMLBodyWith(ByVal strHTMLBody As String, ByVal strImagePath As String, ByVal bfWidth As Integer, ByVal bfHeight As Integer) As String

        On Error GoTo L0

        Dim tmpBody As String
        Dim tmpImagePath As String
        Dim pos1 As Integer
        Dim pos2 As Integer
        Dim pos3 As Integer
        Dim temp As String
        Dim tmpImageTag As String

        tmpBody = strHTMLBody
        tmpImagePath = strImagePath
        temp = ""
        tmpImageTag = ""
        pos1 = InStr(LCase$(tmpBody), LCase$(tmpImagePath))
        If pos1 > 0 Then
            pos2 = InStrRev(LCase$(tmpBody), "<img", pos1)
            If pos2 > 0 Then
                pos3 = InStrRev(tmpBody, ">", pos1)
                If pos2 > pos3 Then
                    pos3 = InStr(pos1, tmpBody, ">")
                    temp = Mid$(tmpBody, pos2, (pos3 - pos2) + 1)
                    tmpImageTag = "<img width=" & Chr(34) & bfWidth & Chr(34) _
                                    & " Height=" & Chr(34) & bfHeight & Chr(34) _
                                    & " src=" & Chr(34) & strImagePath & Chr(34) & "/>"
                    ' Replace matches the exact tag text case-sensitively and changes every
                    ' identical copy.
                    tmpBody = Replace(tmpBody, temp, tmpImageTag)
                End If
            End If
        End If
        If tmpBody = "" Then
            tmpBody = strHTMLBody
        End If
        Return tmpBody

L0:
        subGlobalErrorHandler(Err, Erl, "ShellInfo.UpdateHTMLBodyWith", "")

    End Function
End Module
