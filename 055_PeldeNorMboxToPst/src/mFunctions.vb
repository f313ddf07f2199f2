''' <summary>
''' Settings in the registry (HKCU\Software\PeldeNor\MBTPSTC\[section]), the version text, and
''' small form helpers.
''' </summary>
Public Module mFunctions

    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)
        On Error Resume Next
        Dim strKey As String = "Software\" & COMPANY_NAME & "\" & APP_CODE
        If strSection <> "" Then strKey = strKey & "\" & strSection
        WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strKey, strFieldName, strValue)
        Err.Clear()
    End Sub

    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String
        On Error Resume Next
        Dim strKey As String = "Software\" & COMPANY_NAME & "\" & APP_CODE
        If strSection <> "" Then strKey = strKey & "\" & strSection
        Dim strRtn As String = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strKey, strFieldName, "")
        If strRtn = "" Then strRtn = byDefaultVal
        ReadSettingFromRegistry = strRtn
        Err.Clear()
    End Function

    Public Function fncAppVersion() As String
        On Error Resume Next
        With System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            fncAppVersion = .Major & "." & .Minor & "." & .Build
        End With
        Err.Clear()
    End Function

    ''' <summary>Opens a button's drop-down menu under the button.</summary>
    Public Sub ShowPopUpMenuButton(mnu As ContextMenuStrip, btn As Button)
10:     On Error GoTo L0
20:     mnu.Show(btn.PointToScreen(New System.Drawing.Point(0, btn.Height)))
30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mFunctions.ShowPopUpMenuButton")
    End Sub

    ''' <summary>Copies the whole tree (text, name, tag, check state, image) between the two modes' trees.</summary>
    Public Sub CopyTreeNodes(ByVal sourceTreeView As TreeView, ByVal targetTreeView As TreeView)
        targetTreeView.Nodes.Clear()
        For Each originalNode As TreeNode In sourceTreeView.Nodes
            targetTreeView.Nodes.Add(CopyNode(originalNode))
        Next
    End Sub

    Private Function CopyNode(originalNode As TreeNode) As TreeNode
        Dim copiedNode As New TreeNode(originalNode.Text)
        copiedNode.Name = originalNode.Name
        copiedNode.Tag = originalNode.Tag
        copiedNode.Checked = originalNode.Checked
        copiedNode.ImageKey = originalNode.ImageKey
        copiedNode.SelectedImageKey = originalNode.SelectedImageKey
        For Each childNode As TreeNode In originalNode.Nodes
            copiedNode.Nodes.Add(CopyNode(childNode))
        Next
        Return copiedNode
    End Function

    ''' <summary>Outlook's bitness from its registry setting; False when no Outlook is registered.</summary>
    Public Function IsOutlook64Bit() As Boolean
        On Error Resume Next
        IsOutlook64Bit = False
        For Each strVersion In {"16.0", "15.0", "14.0"}
            Dim strBitness As String = ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Microsoft\Office\" & strVersion & "\Outlook", "Bitness")
            If strBitness <> "" Then
                IsOutlook64Bit = (strBitness = "x64")
                Exit Function
            End If
        Next
        ' No Outlook registered: the stand-in store is used, as by a 64-bit Outlook for a 64-bit process.
        IsOutlook64Bit = Environment.Is64BitProcess
        Err.Clear()
    End Function
End Module
