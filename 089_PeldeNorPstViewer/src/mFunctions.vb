' Shared helpers: per-user registry settings, conversion of possibly-null values to typed
' defaults, version strings, random numbers, popup menu placement and deep copying of TreeView
' nodes. All registry access goes through mRegistry under the current-user hive. The app's own
' settings live under Software\PeldeNor\APV. The ISO19005 pair reads and writes an Office key
' whose version segment comes from mGlobal.intOutlookVersion, so that global must be set before
' either is called. GetLastISO19005Setting relies on fNZ to turn whatever is read into an integer,
' and CopyTreeNodes drives the recursive CopyChildren to clone a whole tree.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Public Module mFunctions
    ''' <summary>
    ''' Writes under HKCU\Software\PeldeNor\APV, or under a subkey of it named by strSection. Resume
    ''' Next swallows every error, so callers never learn whether the write succeeded.
    ''' </summary>
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)

        On Error Resume Next
10:

        Dim strKey As String
20:
        ' Set the Registry key
30:
        ' An empty section targets the root key; for example, section "Export" with field "Path"
        ' writes the value Path under Software\PeldeNor\APV\Export.
        If strSection = "" Then
40:
            strKey = "Software\PeldeNor\APV"
50:
        Else
60:
            strKey = "Software\PeldeNor\APV\" & strSection
70:
        End If
80:
        ' Save the value into the registry.
90:
        Call mRegistry.WriteToRegistry(RegistryHive.CurrentUser, strKey, strFieldName, strValue)
100:
        Err.Clear()
110:
        Exit Sub

        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteSettingToRegistry")

    End Sub

    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String

10:

        Dim strKey As String
20:
        ' Set the Registry key
30:
        If strSection = "" Then
40:
            strKey = "Software\PeldeNor\APV"
50:
        Else
60:
            strKey = "Software\PeldeNor\APV\" & strSection
70:
        End If

        ' Error trapping starts only here, after the key path is built, so a failing read
        ' continues with strValue still unassigned.
        On Error Resume Next
90:
        Dim strValue As String
100:
        strValue = mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, strKey, strFieldName, "")
110:
        ' In VB an unassigned (Nothing) string compares equal to "", so a stored empty value, a
        ' missing value and a failed read all yield byDefaultVal alike.
        If strValue = "" Then
120:
            strValue = byDefaultVal
130:
        End If
140:
        ReadSettingFromRegistry = strValue
150:
        Err.Clear()
        Exit Function

        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadSettingFromRegistry")

    End Function


    Public Function GetLastISO19005Setting() As Integer

10:
        On Error GoTo ErrorHandling
20:
        Dim strSubKey As String
30:
        Dim strKeyValue As String
40:
        ' For example, intOutlookVersion 16 gives "16.0" and the key
        ' Software\Microsoft\Office\16.0\Common\FixedFormat; with 0 it becomes "0.0".
        strSubKey = intOutlookVersion & ".0"
50:
        strKeyValue = "Software\Microsoft\Office\" & strSubKey & "\Common\FixedFormat"
60:
        ' fNZ with the Integer type turns any non-numeric value read back into 0, so callers get a
        ' number rather than an error for an absent setting.
        GetLastISO19005Setting = fNZ(mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, strKeyValue, "LastISO19005-1", ""), VariantType.Integer)

        Exit Function
ErrorHandling:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetLastISO19005Setting")
    End Function

    ''' <summary>
    ''' Builds the same Office key that GetLastISO19005Setting reads, so a value written here is
    ''' read back only while intOutlookVersion keeps the same value.
    ''' </summary>
    Public Sub SetLastISO19005Setting(ByVal intValue As Integer)

10:
        On Error GoTo ErrorHandling
20:
        Dim strSubKey As String
30:
        Dim strKeyValue As String
40:
        strSubKey = intOutlookVersion & ".0"
50:
        strKeyValue = "Software\Microsoft\Office\" & strSubKey & "\Common\FixedFormat"
60:
        Call mRegistry.WriteToRegistry(RegistryHive.CurrentUser, strKeyValue, "LastISO19005-1", intValue)

        Exit Sub
ErrorHandling:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SetLastISO19005Setting")
    End Sub
    ''' <summary>   
    ''' Gets a random.
    ''' </summary>
    ''' <param name="Lowerbound">   The lowerbound. </param>
    ''' <param name="Upperbound">   The upperbound. </param>
    ''' <returns>   The random. </returns>
    Public Function GetRandom(ByVal Lowerbound As Integer, ByVal Upperbound As Integer)

        Randomize()
        ' Rnd returns a value in [0, 1), and Int rounds down, so the result runs from Lowerbound
        ' up to Upperbound - 1; for example, (1, 10) gives 1 through 9, never 10.
        GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function
    Public Function fileVersionLong() As Long
        fileVersionLong = CLng(Replace(fncAppVersion, ".", ""))
    End Function
    Public Function fncAppVersion() As String
        ' Version.ToString yields all four parts, major.minor.build.revision.
        fncAppVersion = String.Format("{0}", My.Application.Info.Version.ToString)
    End Function

    Public Function fileVersion() As String
        fileVersion = String.Format("Version {0}", My.Application.Info.Version.ToString)
    End Function

    ''' <summary>
    ''' Null Safe Value Processing. Returns a default value if the provided value is null. 
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <returns>Null Safe Value For a Control</returns>
    Public Function fNZ(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.Char)

10:

        On Error GoTo ErrorHandling
20:
        ' Dispatch is on the requested type, not on the value's own type; the default Char takes
        ' the string branch, and a type not listed leaves the result Nothing.
        Select Case intDataType
            Case VariantType.String, VariantType.Char
                ' Handle Strings Here
30:
                If IsDBNull(varValue) Then
40:
                    fNZ = ""
50:
                Else
60:
                    fNZ = CStr(varValue)
70:
                End If
            Case VariantType.Short, VariantType.Integer, VariantType.Double, VariantType.Currency, VariantType.Decimal, VariantType.Byte, VariantType.Long
                ' Handle Numerics Here
90:
                If IsDBNull(varValue) Then
100:
                    fNZ = 0
110:
                Else
120:
                    ' Numeric input is returned unchanged in its original type, so the string "12"
                    ' stays a string; only a non-numeric input such as "abc" becomes 0.
                    If Not IsNumeric(varValue) Then
130:
                        varValue = 0
140:
                    End If
150:
                    fNZ = varValue
160:
                End If
            Case VariantType.Date
170:

                ' Handle Dates Here
180:

                ' Never assigned, so it holds Date's default value of midnight, 1 January 0001,
                ' which serves as the empty date.
                Dim varEmptyDate As Date
190:
                If IsDBNull(varValue) Then
200:
                    fNZ = varEmptyDate
210:
                Else
220:
                    If IsDate(varValue) Then
230:
                        fNZ = CDate(varValue)
240:
                    Else
250:
                        fNZ = GetCuluturedDate(varValue)
                    End If
                End If
            Case VariantType.Boolean
290:
                'Handle Boolean Here
300:
                If IsDBNull(varValue) Then
310:
                    fNZ = False
320:
                Else
                    ' Resume Next lets a failed CBool, e.g. on "maybe", fall to the Err check
                    ' below and give False instead of reaching the general handler; this mode
                    ' stays in effect for the rest of the call.
                    On Error Resume Next
330:
                    fNZ = CBool(varValue)
340:
                    If Err.Number <> 0 Then
350:
                        Err.Clear()
360:
                        fNZ = False
370:
                    End If
                End If
        End Select


        Exit Function

ErrorHandling:

400:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DB.NullSafeValue")

    End Function

    Public Sub ShowPopUpMenuButton(ByVal mnu As ContextMenuStrip, ByVal btn As Button)

        On Error GoTo LocalErrorHandler


        ' Point (0, Height) in button coordinates is the button's bottom-left corner, so the menu
        ' opens directly beneath it.
        mnu.Show(btn.PointToScreen(New System.Drawing.Point(0, btn.Height)))
110:
        Exit Sub

LocalErrorHandler:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGenericFunctions.ShowPopUpMenuButton")

    End Sub
    Public Sub ShowPopUpMenuButton2(ByVal mnu As ContextMenuStrip, ByVal ts As ToolStrip, ByVal btn As ToolStripButton)

        On Error GoTo LocalErrorHandler

        ' ToolStripButton bounds are relative to the ToolStrip, so the strip converts them to
        ' screen coordinates; the menu opens at the button's top-left corner.
        mnu.Show(ts.PointToScreen(btn.Bounds.Location))


110:
        Exit Sub

LocalErrorHandler:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGenericFunctions.ShowPopUpMenuButton")

    End Sub


    Public Sub CopyTreeNodes(sourceTreeView As TreeView, targetTreeView As TreeView)
        ' Clearing first makes the target a copy of the source rather than an append to existing
        ' nodes.
        targetTreeView.Nodes.Clear() ' Clear existing nodes in the target TreeView

        For Each sourceNode As TreeNode In sourceTreeView.Nodes
            ' Create a new node with the same text as the source node
            Dim newNode As New TreeNode(sourceNode.Text)
            ' Only Text, Name, Tag, Checked and ImageKey carry over; other properties such as
            ' SelectedImageKey or expanded state keep their defaults.
            newNode.Name = sourceNode.Name
            ' Tag is assigned by reference, so a Tag object is shared by both trees rather than
            ' cloned.
            newNode.Tag = sourceNode.Tag
            newNode.Checked = sourceNode.Checked
            newNode.ImageKey = sourceNode.ImageKey

            ' Copy sub-node structure if any
            CopyChildren(newNode, sourceNode)

            ' Add the new node to the target TreeView
            targetTreeView.Nodes.Add(newNode)
        Next
    End Sub

    Public Sub CopyChildren(parentNode As TreeNode, originalNode As TreeNode)
        ' Depth-first: each child is attached to its new parent before its own subtree is copied,
        ' so order and nesting match the source, and recursion depth equals tree depth.
        For Each child As TreeNode In originalNode.Nodes
            ' Create a new node with the same text as the child node
            Dim newChildNode As New TreeNode(child.Text)
            newChildNode.Name = child.Name
            newChildNode.Tag = child.Tag
            newChildNode.Checked = child.Checked
            newChildNode.ImageKey = child.ImageKey

            ' Add the new child node to the parent node
            parentNode.Nodes.Add(newChildNode)

            ' Recursively copy sub-child structure
            CopyChildren(newChildNode, child)
        Next
    End Sub
End Module
