' Shared helpers for date checks, per-user registry settings, version text, null-safe conversion,
' popup menus and TreeView copying. Many routines use numbered statements and an On Error handler
' that passes the error text, number, Erl() position and a routine name to subGlobalErrorHandler,
' then resumes at PROC_EXIT to return what was built so far. WriteSettingToRegistry and
' ReadSettingFromRegistry build the same key path, so a value round-trips only when both get the
' same section and field. GetLastISO19005Setting relies on fNZ to turn registry text into a
' number.
Imports System.Windows.Forms.ToolStripMenuItem

Public Module mFunctions
    ''' <summary>
    ''' Returns False when the year is one of the listed ones. For example, an unassigned Date (1
    ''' January 0001) has year 1 and fails, as does the empty date fNZ gives for DBNull with vbDate,
    ''' while a year such as 2020 passes.
    ''' </summary>
    Public Function IsValidDate(dtDate As Date) As Boolean
10:     On Error GoTo PROC_ERR

20:     Dim blnRtn As Boolean = True

30:     Select Case Year(dtDate)
            Case 0, 1, 1899, 4501
40:             blnRtn = False
50:     End Select

PROC_EXIT:
60:     Return blnRtn

PROC_ERR:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileHandling.IsValidDate")
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' Writes under HKEY_CURRENT_USER at Software\COMPANY_NAME\APP_CODE, plus \strSection when one
    ''' is given; for example, section "Paths" puts the field under ...\APP_CODE\Paths. Because On
    ''' Error Resume Next is active from the start, a failed write gives the caller no signal.
    ''' </summary>
    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)
10:     On Error Resume Next
        Const cstrThisFxSyntaxHardCoded = "WriteSettingToRegistry"

20:     Dim strFXToUse As String

30:     If strSection = "" Then
40:         strFXToUse = "Software\" & COMPANY_NAME & "\" & APP_CODE

50:     Else
60:         strFXToUse = "Software\" & COMPANY_NAME & "\" & APP_CODE & "\" & strSection
70:     End If

80:     WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFXToUse, strFieldName, strValue)
90:     Err.Clear()

PROC_EXIT:
100:    Exit Sub

PROC_ERR:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), cstrThisFxSyntaxHardCoded)
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Any empty result, including one left by a suppressed read error, is replaced by
    ''' byDefaultVal. A value stored as "" therefore cannot be told from a missing one: with default
    ''' "1", both return "1".
    ''' </summary>
    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String
10:     Dim strRtn As String
20:     Dim strFXToUse As String

30:     If strSection = "" Then
40:         strFXToUse = "Software\" & COMPANY_NAME & "\" & APP_CODE

50:     Else
60:         strFXToUse = "Software\" & COMPANY_NAME & "\" & APP_CODE & "\" & strSection
70:     End If


80:     On Error Resume Next
90:     strRtn = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFXToUse, strFieldName, "")
100:    If strRtn = "" Then
            strRtn = byDefaultVal
        End If
120:    Err.Clear()
110:    Return strRtn

PROC_EXIT:
130:    Exit Function

PROC_ERR:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ReadSettingFromRegistry")
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' With intOutlookVersion 16 the key is Software\Microsoft\Office\16.0\Common\FixedFormat. fNZ
    ''' turns empty or non-numeric text into 0 before CInt, so such a value yields 0 rather than an
    ''' error.
    ''' </summary>
    Public Function GetLastISO19005Setting() As Integer
10:     On Error GoTo PROC_ERR

20:     Const cstrThisFxSyntaxHardCoded = "GetLastISO19005Setting"

        Dim intRtn As Integer
        Dim strRegKey As String
        Dim strOutlookVersionNameAndNumber As String

30:     strOutlookVersionNameAndNumber = intOutlookVersion & ".0"
40:     strRegKey = "Software\Microsoft\Office\" & strOutlookVersionNameAndNumber & "\Common\FixedFormat"
50:     intRtn = CInt(fNZ(ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRegKey, "LastISO19005-1", ""), VariantType.Integer))

60:     Return intRtn

PROC_EXIT:
70:     Exit Function

PROC_ERR:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), cstrThisFxSyntaxHardCoded)
        Resume PROC_EXIT

    End Function


    ''' <summary>
    ''' Must build the same key as GetLastISO19005Setting. Both depend on intOutlookVersion being
    ''' set first, because its default of 0 gives the path segment 0.0.
    ''' </summary>
    Public Sub SetLastISO19005Setting(intValue As Integer)
10:     On Error GoTo PROC_ERR

20:     Const cstrThisFxSyntaxHardCoded = "SetLastISO19005Setting"

        Dim strRegKey As String
        Dim strOutlookVersionNameAndNumber As String

30:     strOutlookVersionNameAndNumber = intOutlookVersion & ".0"
40:     strRegKey = "Software\Microsoft\Office\" & strOutlookVersionNameAndNumber & "\Common\FixedFormat"
50:     WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRegKey, "LastISO19005-1", intValue)

PROC_EXIT:
60:     Exit Sub

PROC_ERR:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), cstrThisFxSyntaxHardCoded)
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Rnd lies in [0, 1) and Int truncates, so results run from Lowerbound to Upperbound minus
    ''' one; for example, 1 and 6 give 1 to 5. Randomize reseeds on every call, and because no
    ''' return type is declared the value comes back as Object.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Integer,
    ByVal Upperbound As Integer)
        Randomize()
        GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function

    Function fileVersionLong() As Long
        ' Remove periods from string and convert to long
        fileVersionLong = Replace(fncAppVersion, Chr(46), "")
    End Function

    'Get App Version from Assembly
    Function fncAppVersion() As String
        'return version
        fncAppVersion = String.Format("{0}", My.Application.Info.Version.ToString)
    End Function


    'Returns version from assembly
    Public Function fileVersion() As String
        Return String.Format("Version {0}", My.Application.Info.Version.ToString)
    End Function

    ''' <summary>
    ''' DBNull becomes "", 0, an empty Date or False according to intDataType. Numeric kinds hand
    ''' back the original object when IsNumeric accepts it, so the text "42" stays a string and the
    ''' caller must convert it, as GetLastISO19005Setting does with CInt. A type matching no case
    ''' returns Nothing.
    ''' </summary>
    Public Function fNZ(varValue As Object, Optional intDataType As VariantType = VariantType.Char) As Object
10:     On Error GoTo PROC_ERR

        Dim varRtn As Object

20:     Select Case intDataType
            ' The default VariantType.Char lands here, so a call with only one argument returns
            ' text.
            Case vbString, VariantType.Char
30:             If IsDBNull(varValue) Then
40:                 varRtn = ""
50:             Else
60:                 varRtn = CStr(varValue)
70:             End If

80:         Case vbInteger, vbLong, VariantType.Long, vbDouble, vbCurrency, vbDecimal, vbByte
90:             If IsDBNull(varValue) Then
100:                varRtn = 0
110:            Else
120:                If Not IsNumeric(varValue) Then
130:                    varValue = 0
140:                End If
150:                varRtn = varValue
160:            End If

170:        Case vbDate
180:            Dim dtmVal As Date
190:            If IsDBNull(varValue) Then
200:                varRtn = dtmVal
210:            Else
220:                If IsDate(varValue) Then
230:                    varRtn = CDate(varValue)
240:                Else
                        varRtn = GetCuluturedDate(varValue)
250:
260:                End If
270:            End If

280:        Case vbBoolean
290:            If IsDBNull(varValue) Then
300:                varRtn = False
310:            Else
320:                On Error Resume Next
330:                varRtn = CBool(varValue)
340:                If Err.Number <> 0 Then
350:                    Err.Clear()
360:                    varRtn = False
370:                End If
380:            End If
390:    End Select

PROC_EXIT:
400:    Return varRtn

PROC_ERR:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DB.NullSafeValue")
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' The point (0, btn.Height) is the button's bottom-left corner in its own coordinates, so the
    ''' menu opens directly below the button with left edges aligned.
    ''' </summary>
    Public Sub ShowPopUpMenuButton(ByVal mnu As ContextMenuStrip, ByVal btn As Button)
        On Error GoTo PROC_ERR
        Const cstrThisFxSyntaxHardCoded = "mGenericFunctions.ShowPopUpMenuButton"

        'Show the popup menu at the bottom of the button
        mnu.Show(btn.PointToScreen(New Point(0, btn.Height)))

PROC_EXIT:
110:    Exit Sub

PROC_ERR:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), cstrThisFxSyntaxHardCoded)
        Resume PROC_EXIT
    End Sub

    Public Sub ShowPopUpMenuButton2(ByVal mnu As ContextMenuStrip, ByVal ts As ToolStrip, ByVal btn As ToolStripButton)
        On Error GoTo PROC_ERR
        Const cstrThisFxSyntaxHardCoded = "mGenericFunctions.ShowPopUpMenuButton"

        ' Bounds is relative to the ToolStrip, so the ToolStrip does the screen conversion; the
        ' menu opens at the button's top-left corner.
        mnu.Show(ts.PointToScreen(btn.Bounds.Location))

PROC_EXIT:
110:    Exit Sub

PROC_ERR:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), cstrThisFxSyntaxHardCoded)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Only Text, Name, Tag, Checked and ImageKey are copied. Each root's subtree is filled in by
    ''' CopyChildren before the root is added to the cleared target.
    ''' </summary>
    Public Sub CopyTreeNodes(ByVal sourceTreeView As TreeView, ByVal targetTreeView As TreeView)
        Dim copiedNode As TreeNode
        'clear the target TreeView
        targetTreeView.Nodes.Clear()
        'loop through all the nodes in the source TreeView
        For Each originalNode As TreeNode In sourceTreeView.Nodes
            'copy each node to the target TreeView
            copiedNode = New TreeNode(originalNode.Text)
            copiedNode.Name = originalNode.Name
            copiedNode.Tag = originalNode.Tag
            copiedNode.Checked = originalNode.Checked
            copiedNode.ImageKey = originalNode.ImageKey
            CopyChildren(copiedNode, originalNode)
            targetTreeView.Nodes.Add(copiedNode)
        Next
    End Sub

    ''' <summary>
    ''' Adds each copy to its parent before recursing into it, so sibling order and nesting match
    ''' the source at every depth.
    ''' </summary>
    Public Sub CopyChildren(ByVal parentNode As TreeNode, ByVal originalNode As TreeNode)
        Dim copiedNode As TreeNode
        For Each childNode As TreeNode In originalNode.Nodes
            'copy each node to the target node
            copiedNode = New TreeNode(childNode.Text)
            copiedNode.Name = childNode.Name
            copiedNode.Tag = childNode.Tag
            copiedNode.Checked = childNode.Checked
            copiedNode.ImageKey = childNode.ImageKey
            parentNode.Nodes.Add(copiedNode)
            'loop through all the child nodes of the child node
            CopyChildren(copiedNode, childNode)
        Next
    End Sub

End Module
