''' <summary>
''' Registry settings, version, size and address helpers of the Microsoft 365 converters, and the
''' progress record the connector's list loaders report.
''' </summary>
Public Module mFunctions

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

    ''' <summary>
    ''' An empty section writes straight under the program's key. Errors are cleared, so a failed
    ''' write is never reported to the caller.
    ''' </summary>
    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)
10:     On Error Resume Next
20:     Dim strKey As String = GetRegistryAppKey() & IIf(strSection = "", "", "\" & strSection)
30:     Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strKey)
40:         objKey.SetValue(strFieldName, strValue & "")
50:     End Using
60:     Err.Clear()
    End Sub

    ''' <summary>
    ''' A missing value, a stored empty string and a failed read all give byDefaultVal.
    ''' </summary>
    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String
10:     On Error Resume Next
20:     Dim strRtn As String = ""
30:     Dim strKey As String = GetRegistryAppKey() & IIf(strSection = "", "", "\" & strSection)
40:     Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strKey)
50:         If objKey IsNot Nothing Then strRtn = CStr(objKey.GetValue(strFieldName, "")) & ""
60:     End Using
70:     If strRtn = "" Then strRtn = byDefaultVal
80:     Err.Clear()
90:     Return strRtn
    End Function

    ''' <summary>The running program's version, e.g. "1.0.0.0".</summary>
    Public Function fncAppVersion() As String
10:     On Error Resume Next
20:     Dim objEntry As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
30:     If objEntry Is Nothing Then objEntry = System.Reflection.Assembly.GetExecutingAssembly()
40:     fncAppVersion = objEntry.GetName().Version.ToString()
50:     Err.Clear()
    End Function

    ''' <summary>
    ''' Human-readable size: 512 gives "512 B", 2048 gives "2 KB", 1572864 gives "1.5 MB".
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
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFunctions.GetSizeReadable")
    End Function

    ''' <summary>
    ''' The domain of an address, used as the sign-in tenant: "anna@contoso.com" gives "contoso.com".
    ''' Text without "@" comes back whole.
    ''' </summary>
    Public Function ExtractDomainFromEmail(ByVal strEmail As String) As String
10:     On Error GoTo L0
20:     Dim intAt As Integer = InStrRev(strEmail & "", "@")
30:     Return LCase(Trim(Mid(strEmail & "", intAt + 1)))
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFunctions.ExtractDomainFromEmail")
    End Function

    ''' <summary>
    ''' One "@" with a name before it and a dotted domain after it, no spaces.
    ''' </summary>
    Public Function IsValidEmailAddress(ByVal strEmail As String) As Boolean
10:     On Error GoTo L0
20:     Return System.Text.RegularExpressions.Regex.IsMatch(strEmail & "", "^[^@\s]+@[^@\s]+\.[^@\s]+$")
L0:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFunctions.IsValidEmailAddress")
    End Function

    ''' <summary>Removes one trailing slash or backslash: "host/" gives "host".</summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
        On Error Resume Next
        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            Return Left(strPath, Len(strPath) - 1)
        End If
        Return strPath
    End Function

    ''' <summary>Lets only digits and Backspace through a key press.</summary>
    Public Sub AllowOnlyNumericInTextBox(ByRef KeyAscii As Char)
        If Not (Char.IsDigit(KeyAscii) Or KeyAscii = ControlChars.Back) Then KeyAscii = Nothing
    End Sub

    ''' <summary>Copies every node (name, text, image, check, tag) of one tree into another.</summary>
    Public Sub CopyTreeNodes(tvSource As TreeView, tvTarget As TreeView)
10:     On Error GoTo L0
20:     tvTarget.Nodes.Clear()
30:     For Each objNode As TreeNode In tvSource.Nodes
40:         tvTarget.Nodes.Add(CType(objNode.Clone(), TreeNode))
50:     Next
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mFunctions.CopyTreeNodes")
    End Sub

End Module

''' <summary>Value helpers used by the forms.</summary>
Public Module mValueFunctions

    ''' <summary>
    ''' DBNull and Nothing become "", 0, an unset Date or False, depending on the type; a
    ''' non-numeric value for a number becomes 0.
    ''' </summary>
    Public Function fNZ(varValue As Object, Optional intDataType As VariantType = VariantType.Char) As Object
10:     On Error GoTo L0
20:     Dim blnNull As Boolean = (varValue Is Nothing OrElse IsDBNull(varValue))
30:     Select Case intDataType
            Case VariantType.String, VariantType.Char
40:             Return IIf(blnNull, "", CStr(varValue))
50:         Case VariantType.Integer, VariantType.Long, VariantType.Double, VariantType.Decimal, VariantType.Byte
60:             If blnNull OrElse Not IsNumeric(varValue) Then Return 0
70:             Return varValue
80:         Case VariantType.Date
90:             If blnNull OrElse Not IsDate(varValue) Then Return New Date
100:            Return CDate(varValue)
110:        Case VariantType.Boolean
120:            If blnNull Then Return False
130:            Return CBool(varValue)
140:    End Select
150:    Return varValue
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mValueFunctions.fNZ")
    End Function

    ''' <summary>True for a date after the year 1900 (an unset Date is not valid).</summary>
    Public Function IsValidDate(dteValue As Object) As Boolean
        On Error Resume Next
        Return IsDate(dteValue) AndAlso CDate(dteValue).Year > 1900
    End Function

End Module
