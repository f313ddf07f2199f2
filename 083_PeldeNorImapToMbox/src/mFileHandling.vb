''' <summary>
''' Path, size and progress helpers of the IMAP connector.
''' </summary>
Public Module mFileHandling

    ''' <summary>
    ''' Progress sent by the list loaders through ReportProgress: the text and the count it runs to.
    ''' </summary>
    Public Structure ProgressDialogUpdate
        Dim Text As String
        Dim Maximum As Integer

        Public Sub New(ByVal text As String, ByVal max As Integer)
            Me.Text = text
            Me.Maximum = max
        End Sub
    End Structure

    Public Function fncClearEndSlash(ByVal strPath As String) As String
        'Purpose : To reture a path with or without a slash
        'and escape for unwanted errors
        On Error Resume Next


        'No user editable variables in the function----------------
        Dim strFolder As String
        strFolder = ""
        'End of No user editable variables in the function--------

        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            ' Removes only one trailing slash: "C:\a\\" gives "C:\a\". An empty string stays
            ' empty.
            strFolder = Left(strPath, Len(strPath) - 1)
        Else
            strFolder = strPath
        End If

        Return strFolder
        Err.Clear()
    End Function

    Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
        Dim KeyAscii As Integer = Asc(KeyChar)
        ' Allows only digits 48 to 57 and backspace 8; any other key is blanked.
        If ((KeyAscii < 48) Or (KeyAscii > 57)) And KeyAscii <> 8 Then KeyChar = ""
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Human-readable size: 512 gives "512 B", 2048 gives "2 KB", 3145728 gives "3 MB" (one decimal
    ''' below 10 of a unit, e.g. "1.5 MB").
    ''' </summary>
    Public Function GetSizeReadable(ByVal lngBytes As Long) As String
10:     On Error GoTo L0
20:     Dim arrUnits() As String = {"B", "KB", "MB", "GB", "TB"}
30:     Dim dblSize As Double = lngBytes
40:     Dim intUnit As Integer = 0
50:     Do While dblSize >= 1024 And intUnit < arrUnits.Length - 1
60:         dblSize = dblSize / 1024
70:         intUnit += 1
80:     Loop
90:     If intUnit = 0 Then Return lngBytes & " B"
100:    If dblSize < 10 Then Return Format(dblSize, "0.#") & " " & arrUnits(intUnit)
110:    Return Format(dblSize, "0") & " " & arrUnits(intUnit)
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetSizeReadable")
    End Function

    ''' <summary>A date text in the current culture, else the invariant one; an empty date when neither fits.</summary>
    Public Function GetCuluturedDate(ByVal strDateString As String) As Date
        Dim dtResult As Date
        If Trim(strDateString) = "" Then Return dtResult
        If Date.TryParse(strDateString, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, dtResult) Then Return dtResult
        If Date.TryParse(strDateString, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, dtResult) Then Return dtResult
        Return New Date
    End Function

End Module
