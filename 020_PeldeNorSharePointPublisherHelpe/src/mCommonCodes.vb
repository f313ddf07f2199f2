Imports Microsoft.Win32

Public Module mCommonCodes

    ''' <summary>
    ''' Registry key of the publisher's settings under HKEY_CURRENT_USER; a section is a sub-key.
    ''' </summary>
    Public strRegistryRoot As String = "Software\PeldeNor\SharePointPublisher"

    Private fProgressDialog As frmProgressDialog

    Private Function RegistryPath(ByVal strSection As String) As String
        If strSection = "" Then Return strRegistryRoot
        Return strRegistryRoot & "\" & strSection
    End Function

    ''' <summary>
    ''' The value strKey of the section, or strDefault when it is absent.
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strKey As String, Optional ByVal strDefault As String = "") As String
10:     On Error GoTo L0
20:     Using objKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegistryPath(strSection))
30:         If objKey Is Nothing Then Return strDefault
40:         Dim objValue As Object = objKey.GetValue(strKey, Nothing)
50:         If objValue Is Nothing Then Return strDefault
60:         Return CStr(objValue)
70:     End Using
        Exit Function
L0:
80:     Call subGlobalErrorHandler(Err, Erl(), "Global.ReadSettingFromRegistry", strKey)
        Return strDefault
    End Function

    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strKey As String, ByVal objValue As Object)
10:     On Error GoTo L0
20:     Using objKey As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryPath(strSection))
30:         objKey.SetValue(strKey, CStr(fNZ(objValue, VariantType.String)))
40:     End Using
        Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl(), "Global.WriteSettingToRegistry", strKey)
    End Sub

    ''' <summary>
    ''' A value of the given type for Nothing, DBNull or text that does not convert: "" for text,
    ''' 0 for numbers, False for Yes/No.
    ''' </summary>
    Public Function fNZ(ByVal objValue As Object, Optional ByVal intType As VariantType = VariantType.String) As Object
        On Error GoTo L0
        Select Case intType
            Case VariantType.Integer, VariantType.Long, VariantType.Short, VariantType.Byte, VariantType.Double, VariantType.Single, VariantType.Decimal, VariantType.Currency
                If objValue Is Nothing OrElse IsDBNull(objValue) OrElse Not IsNumeric(objValue) Then Return 0
                If intType = VariantType.Double Or intType = VariantType.Single Or intType = VariantType.Decimal Or intType = VariantType.Currency Then Return CDbl(objValue)
                Return CLng(objValue)
            Case VariantType.Boolean
                If objValue Is Nothing OrElse IsDBNull(objValue) Then Return False
                If IsNumeric(objValue) Then Return CDbl(objValue) <> 0
                Return LCase(CStr(objValue)) = "true"
            Case Else
                If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
                Return CStr(objValue)
        End Select
L0:
        Return IIf(intType = VariantType.Boolean, False, IIf(intType = VariantType.String Or intType = VariantType.Char, "", 0))
    End Function

    ''' <summary>
    ''' The add-in encodes the signs it uses as separators on the command line; this turns them
    ''' back.
    ''' </summary>
    Public Function DecodeValue(ByVal strValue As Object) As String
10:     On Error GoTo L0
20:     Dim strTemp As String = CStr(strValue)
30:     strTemp = Replace(strTemp, "_COLON_", ":")
40:     strTemp = Replace(strTemp, "_SCOLON_", ";")
50:     strTemp = Replace(strTemp, "_COMMA_", ",")
60:     strTemp = Replace(strTemp, "_STICK_", "|")
70:     strTemp = Replace(strTemp, "_HYPEN_", "-")
80:     Return strTemp
L0:
90:     Call subGlobalErrorHandler(Err, Erl(), "Global.DecodeValue")
        Return ""
    End Function

    Public Function EncodeValue(ByVal strValue As String) As String
        Dim strTemp As String = strValue & ""
        strTemp = Replace(strTemp, ":", "_COLON_")
        strTemp = Replace(strTemp, ";", "_SCOLON_")
        strTemp = Replace(strTemp, ",", "_COMMA_")
        strTemp = Replace(strTemp, "|", "_STICK_")
        strTemp = Replace(strTemp, "-", "_HYPEN_")
        Return strTemp
    End Function

    ''' <summary>
    ''' The configured list of that key, Nothing when the collection has none.
    ''' </summary>
    Public Function GetConfigureObjectFromDictionary(ByVal strKey As String, ByVal objLists As cConfiguredLists) As cConfiguredList
10:     On Error GoTo L0
20:     Dim strListKey As String = fNZ(strKey, VariantType.Char)
30:     If objLists Is Nothing Then Return Nothing
40:     If objLists.DicList.ContainsKey(strListKey) Then Return objLists.DicList.Item(strListKey)
50:     If objLists.DicList.ContainsKey(LCase(strListKey)) Then Return objLists.DicList.Item(LCase(strListKey))
60:     Return Nothing
L0:
70:     Call subGlobalErrorHandler(Err, Erl(), "Global.GetConfigureObjectFromDictionary")
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends one line to the add-in's pipe, with '|' appended. When no add-in listens within
    ''' 2000 ms, the message is written to the error log instead.
    ''' </summary>
    Public Sub subSendMessage(ByVal strMessage As Object)
        Try
            Using pipeClient = New System.IO.Pipes.NamedPipeClientStream(".", PIPE_NAME, System.IO.Pipes.PipeDirection.Out, System.IO.Pipes.PipeOptions.None)
                Try
                    pipeClient.Connect(2000)
                Catch ex As Exception
                    Trace.WriteLine("Message not sent (no add-in listening): " & CStr(strMessage))
                    System.IO.File.AppendAllText(ErrorLogFile, Format(Now, "yyyy-MM-dd HH:mm:ss") & vbTab & "message" & vbTab & CStr(strMessage) & vbNewLine)
                    Exit Sub
                End Try
                Using sw = New System.IO.StreamWriter(pipeClient)
                    sw.WriteLine(CStr(strMessage) & "|")
                End Using
            End Using
        Catch ex As Exception
            Call subGlobalErrorHandler(Err, Erl(), "Global.subSendMessage")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the progress window unless the user hid it (intHideProgressBar).
    ''' </summary>
    Public Sub showProgressDialog(Optional ByVal strMsg As String = "")
10:     On Error Resume Next
20:     If Not objTeamSettings Is Nothing Then
30:         If objTeamSettings.intHideProgressBar <> 0 And objTeamSettings.intHideProgressBar <> -1 Then Exit Sub
40:     End If
50:     EndProgressDialog()
60:     fProgressDialog = New frmProgressDialog
70:     If strMsg <> "" Then fProgressDialog.lblCaption.Text = strMsg
80:     fProgressDialog.Show()
90:     Application.DoEvents()
100:    Err.Clear()
    End Sub

    Public Sub EndProgressDialog()
10:     On Error Resume Next
20:     If Not fProgressDialog Is Nothing Then
30:         fProgressDialog.Close()
40:         fProgressDialog = Nothing
50:     End If
60:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Releases what the program opened: the progress window, the settings and the sessions.
    ''' </summary>
    Public Sub DeleteRootKey()
10:     On Error GoTo L0
20:     Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(strRegistryRoot, False)
        Exit Sub
L0:
30:     Call subGlobalErrorHandler(Err, Erl(), "Global.DeleteRootKey")
    End Sub

    Public Sub subEnd()
10:     On Error Resume Next
20:     EndProgressDialog()
30:     objTeamSettings = Nothing
40:     objMySettings = Nothing
50:     objSettingsDataSharePoint = Nothing
60:     subShutdownRdoSession()
70:     oua = Nothing
80:     ounCurrNameSpace = Nothing
90:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads the team settings item again from the settings list and keeps a copy in the
    ''' registry.
    ''' </summary>
    Public Sub SyncTeamSettingsFromSharePointList()
10:     On Error GoTo L0
20:     showProgressDialog("")
30:     If objTeamSettings Is Nothing Then objTeamSettings = New cTeamSettings
40:     objTeamSettings.ReadTeamSettingsFromSharePoint(True)
50:     EndProgressDialog()
60:     Exit Sub
L0:
70:     Call subGlobalErrorHandler(Err, Erl(), "App.SyncTeamSettingsFromSharePointList")
    End Sub

End Module
