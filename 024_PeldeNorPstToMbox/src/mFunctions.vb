' Shared helpers for date checks, per-user registry settings, the Office ISO 19005 (PDF/A)
' setting, null-safe value conversion, version text, random numbers, popup menu placement and
' TreeView copying. Application settings live under HKCU\Software\PeldeNor\PTMBOXC, with an
' optional section as a subkey. The ISO 19005 value lives in the Office key for the version held
' in intOutlookVersion. GetLastISO19005Setting passes the raw registry text through fNZ, so a
' missing or non-numeric value becomes 0. Most routines hand errors to subGlobalErrorHandler and
' then end with whatever their result held, often the type's default. Option Strict Off lets fNZ's
' Object result be assigned and converted implicitly.
Option Strict Off
Imports Microsoft.Win32

Public Module mFunctions

#Region "DATE FUNCTIONS"
    ''' <summary>
    ''' Returns False when the year is 1 or lower, exactly 1899 or exactly 4501, and True for any
    ''' other year. For example, New Date(2020, 5, 1) gives True, while an unassigned Date (year 1)
    ''' gives False. If an error is raised, the handler runs and the function ends with the Boolean
    ''' default, False.
    ''' </summary>
    Public Function IsValidDate(dtDate As Date) As Boolean
10:     On Error GoTo ErrorHandling
20:     Dim bValid As Boolean
        bValid = True
30:     Select Case Year(dtDate)
            Case Is <= 1, 1899, 4501
40:             bValid = False
50:     End Select
60:     Return bValid

ErrorHandling:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileHandling.IsValidDate")
    End Function

    ''' <summary>
    ''' Values go under HKCU\Software\PeldeNor\PTMBOXC, with a non-empty section as a subkey. Write
    ''' failures are ignored and cleared, so callers never see an error.
    ''' </summary>
    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)

10:     On Error Resume Next

20:     Dim strRootRegistry As String

30:     If (strSection = "") Then
40:         strRootRegistry = "Software\PeldeNor\PTMBOXC"
50:     Else
60:         strRootRegistry = "Software\PeldeNor\PTMBOXC\" & strSection
70:     End If

80:     WriteToRegistry(RegistryHive.CurrentUser, strRootRegistry, strFieldName, strValue)

90:     Err.Clear()

100:    Exit Sub

ErrorHandling:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "WriteSettingToRegistry")
    End Sub

    ''' <summary>
    ''' Builds the same key path as WriteSettingToRegistry and reads the value with an empty
    ''' fallback. A missing value and a stored empty string therefore both come back as
    ''' byDefaultVal: ReadSettingFromRegistry("", "SomeField", "EN") returns "EN" when SomeField
    ''' holds no text. Errors during the read are skipped under Resume Next.
    ''' </summary>
    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String

10:     Dim strSettingValue As String
20:     Dim strRootRegistry As String

30:     If (strSection = "") Then
40:         strRootRegistry = "Software\PeldeNor\PTMBOXC"
50:     Else
60:         strRootRegistry = "Software\PeldeNor\PTMBOXC\" & strSection
70:     End If

80:     On Error Resume Next

90:     strSettingValue = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRootRegistry, strFieldName, "")

100:    If strSettingValue = "" Then
            strSettingValue = byDefaultVal
        End If

110:    ReadSettingFromRegistry = strSettingValue
120:    Err.Clear()

130:    Exit Function

ErrorHandling:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ReadSettingFromRegistry")
    End Function

#End Region

    ''' <summary>
    ''' Reads LastISO19005-1 from the Office FixedFormat key; with intOutlookVersion = 16 the key is
    ''' Software\Microsoft\Office\16.0\Common\FixedFormat. The text goes through fNZ as Integer, so
    ''' empty or non-numeric text becomes 0 before CInt. Until intOutlookVersion is assigned it
    ''' holds 0, and the key uses "0.0".
    ''' </summary>
    Public Function GetLastISO19005Setting() As Integer

10:     On Error GoTo ErrorHandling
20:     Dim intValue As Integer, strkey As String

30:     Dim strVersion As String = CStr(intOutlookVersion) & ".0"
40:     strkey = "Software\Microsoft\Office\" & strVersion & "\Common\FixedFormat"

50:     intValue = CInt(fNZ(ReadFromRegistry(RegistryHive.CurrentUser, strkey, "LastISO19005-1", ""), VariantType.Integer))
60:     Return intValue

ErrorHandling:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "GetLastISO19005Setting")

    End Function

    ''' <summary>
    ''' Writes the value that GetLastISO19005Setting reads, under the same key derived from
    ''' intOutlookVersion, so both must see the same version number to reach the same registry
    ''' entry.
    ''' </summary>
    Public Sub SetLastISO19005Setting(intValue As Integer)

10:     On Error GoTo ErrorHandling

20:     Dim strRootRegistry As String

30:     Dim strVersion As String = CStr(intOutlookVersion) & ".0"
40:     strRootRegistry = "Software\Microsoft\Office\" & strVersion & "\Common\FixedFormat"

50:     Call WriteToRegistry(RegistryHive.CurrentUser, strRootRegistry, "LastISO19005-1", intValue)

60:     Exit Sub

ErrorHandling:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SetLastISO19005Setting")

    End Sub

    ''' <summary>
    ''' Reseeds from the system timer on every call. With no declared return type, it returns an
    ''' Object holding a whole number from Lowerbound up to one less than Upperbound.
    ''' </summary>
    Public Function GetRandom(Lowerbound As Integer, Upperbound As Integer)
        Randomize()
        ' Rnd lies in [0, 1), so with Lowerbound 1 and Upperbound 6 the expression spans [1, 6)
        ' and Int truncates it to 1 through 5.
        Return Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function

    Public Function fileVersionLong() As Long
        Return CLng(Replace(fncAppVersion(), ".", ""))
    End Function

    Public Function fncAppVersion() As String
        Return String.Format("{0}", My.Application.Info.Version.ToString)
        'Look at Project properties for assembly or file version
    End Function

    Public Function fileVersion() As String
        Return String.Format("Version {0}", My.Application.Info.Version.ToString)
        'Look at Project properties for assembly or file version
    End Function

    ''' <summary>
    ''' Turns a value that may be DBNull into a usable value of the requested kind, and uses the
    ''' string rules when no type is given. Numeric kinds return 0 for DBNull or non-numeric input;
    ''' otherwise they return the input unchanged, so "12" stays the string "12" and the caller
    ''' converts it. Types not listed, such as Object, match no Case and return Nothing.
    ''' </summary>
    Public Function fNZ(varValue As Object, Optional intDataType As VariantType = VariantType.Char) As Object
10:     On Error GoTo ErrorHandling

20:     Select Case intDataType
            ' DBNull gives "", and anything else goes through CStr, so 42 becomes "42".
            Case VariantType.String, VariantType.Char
30:             If IsDBNull(varValue) Then
40:                 fNZ = ""
50:             Else
60:                 fNZ = CStr(varValue)
70:             End If
80:         Case VariantType.Short, VariantType.Integer, VariantType.Double, VariantType.Currency, VariantType.Decimal, VariantType.Byte, VariantType.Long
90:             If IsDBNull(varValue) Then
100:                fNZ = 0
110:            Else
120:                If Not IsNumeric(varValue) Then
130:                    varValue = 0
140:                End If
150:                fNZ = varValue
160:            End If
170:        Case VariantType.Date
180:            Dim d As Date
190:            If IsDBNull(varValue) Then
200:                fNZ = d
210:            Else
220:                If IsDate(varValue) Then
230:                    fNZ = CDate(varValue)
240:                Else
                        ' Text that IsDate rejects under the current culture is handed to
                        ' GetCuluturedDate instead of raising an error here.
                        fNZ = GetCuluturedDate(CStr(varValue))
250:
260:                End If
270:            End If
280:        Case VariantType.Boolean
290:            If IsDBNull(varValue) Then
300:                fNZ = False
310:            Else
320:                On Error Resume Next
330:                fNZ = CBool(varValue)
340:                If Err.Number <> 0 Then
350:                    Err.Clear()
360:                    fNZ = False
370:                End If
380:            End If
390:    End Select

400:    Exit Function

' An error in any branch, except the Boolean conversion covered by Resume Next, lands here. The
' function then returns whatever fNZ held at that point, usually Nothing.
ErrorHandling:
410:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DB.NullSafeValue")

    End Function

#Region "REGISTRY ENTRIES"

#End Region

    ''' <summary>
    ''' Opens the menu just below the button's lower-left corner: the point (0, btn.Height) in
    ''' button coordinates is converted to screen coordinates.
    ''' </summary>
    Public Sub ShowPopUpMenuButton(ByVal mnu As ContextMenuStrip, ByVal btn As Button)
        On Error GoTo ErrorHandling
        mnu.Show(btn.PointToScreen(New Point(0, btn.Height)))

110:    Exit Sub

ErrorHandling:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGenericFunctions.ShowPopUpMenuButton")

    End Sub

    Public Sub ShowPopUpMenuButton2(ByVal mnu As ContextMenuStrip, ByVal ts As ToolStrip, ByVal btn As ToolStripButton)
        On Error GoTo ErrorHandling
        ' Bounds.Location is relative to the ToolStrip, so it is converted through the ToolStrip
        ' rather than the item, and the menu opens at the button's top-left corner.
        mnu.Show(ts.PointToScreen(btn.Bounds.Location))

110:    Exit Sub

ErrorHandling:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGenericFunctions.ShowPopUpMenuButton")

    End Sub

    ''' <summary>
    ''' Replaces the target tree's nodes with a copy of the source, copying only Text, Name, Tag,
    ''' Checked and ImageKey at every level. Tag is assigned, not cloned, so both trees refer to the
    ''' same Tag objects.
    ''' </summary>
    Public Sub CopyTreeNodes(ByVal sourceTreeView As TreeView, ByVal targetTreeView As TreeView)

        targetTreeView.Nodes.Clear()

        ' Recursively create the new nodes and their children.
        For Each originalNode As TreeNode In sourceTreeView.Nodes
            Dim newNode As New TreeNode(originalNode.Text)
            newNode.Name = originalNode.Name
            newNode.Tag = originalNode.Tag
            newNode.Checked = originalNode.Checked
            newNode.ImageKey = originalNode.ImageKey

            CopyChildren(newNode, originalNode)
            targetTreeView.Nodes.Add(newNode)
        Next

    End Sub

    ''' <summary>
    ''' Adds a copy of each child of originalNode under parentNode and then recurses, so the
    ''' recursion depth equals the depth of the source subtree; a node with no children adds
    ''' nothing.
    ''' </summary>
    Public Sub CopyChildren(ByVal parentNode As TreeNode, _
        ByVal originalNode As TreeNode)
        ' Recursively create the child nodes and their children.
        For Each childNode As TreeNode In originalNode.Nodes
            Dim newNode As New TreeNode(childNode.Text)
            newNode.Name = childNode.Name
            newNode.Tag = childNode.Tag
            newNode.Checked = childNode.Checked
            newNode.ImageKey = childNode.ImageKey

            parentNode.Nodes.Add(newNode)
            CopyChildren(newNode, childNode)
        Next
    End Sub

End Module
