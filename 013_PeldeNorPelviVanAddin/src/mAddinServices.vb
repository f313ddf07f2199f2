Imports System.IO
Imports System.IO.Pipes
Imports PeldeNor.PelviVanHelper

''' <summary>
''' Listens on the named pipe the client and admin programs write to (mCommonCodes.subSendMessage
''' of 073: one line "message|"): the message is handled on the owner form's thread. Runs on a
''' background thread until the add-in ends.
''' </summary>
Public Module PipeServer

    Public pipeName As String = "PeldeNor.TKB"
    Public owner As Form

    Public Sub createPipeServer()
        Do
            Try
                Using server As New NamedPipeServerStream(pipeName, PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances)
                    server.WaitForConnection()
                    Using sr As New StreamReader(server)
                        Dim strLine As String = sr.ReadLine()
                        Do While strLine IsNot Nothing
                            Dim strMessage As String = strLine.TrimEnd("|"c)
                            If owner IsNot Nothing AndAlso owner.IsHandleCreated Then
                                owner.BeginInvoke(New Action(Of String)(AddressOf InterProcessMessages), strMessage)
                            Else
                                InterProcessMessages(strMessage)
                            End If
                            strLine = sr.ReadLine()
                        Loop
                    End Using
                End Using
            Catch ex As Exception
                Threading.Thread.Sleep(500)
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' "0", "1", "555" and "666" tell that the client or admin saved the team's settings or lists:
    ''' they are read again and the ribbon is refreshed. Any other text is shown to the user.
    ''' </summary>
    Public Sub InterProcessMessages(ByVal strMessage As String)
10:     On Error GoTo L0
20:     Select Case Trim(strMessage)
            Case "0", "1", "555", "666"
30:             If objTeamSettings IsNot Nothing Then objTeamSettings.ReadSettingsFromRegistry()
40:             RefreshRibbonControls()
50:         Case ""
60:         Case Else
70:             PopupMessage(strMessage, PRODUCTNAME)
80:     End Select
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "PipeServer.InterProcessMessages", strMessage)
    End Sub

End Module

''' <summary>
''' The add-in's four views of a KB folder (ribbon "Views" menu): by ID, by category and type, by
''' author, by status. Each is made in the folder on first use and applied.
''' </summary>
Public Module mViews

    Public objViewList As New cSingleList

    ''' <summary>Fills objViewList with the add-in's views: folder views not in it are listed apart.</summary>
    Public Sub PopulateTPOViews()
        objViewList = New cSingleList
        objViewList.ListName = "Views"
        For Each strView As String In {"KB Articles ID", "Categories and Types", "Authors", "KB Articles Status"}
            objViewList.dicList(strView) = New cPair With {.ID = objViewList.dicList.Count + 1, .Value = strView}
        Next
    End Sub

    ''' <summary>The fields a view groups by, then the column it sorts on.</summary>
    Private Function ViewXml(ByVal strView As String) As String
        Dim strGroup As String = ""
        Dim strSort As String = KB_ID
        Select Case strView
            Case "Categories and Types" : strGroup = "<groupby><order><heading>KB.ProblemCategory</heading></order><order><heading>KB.ProblemType</heading></order></groupby>"
            Case "Authors" : strGroup = "<groupby><order><heading>KB.Author</heading></order></groupby>"
            Case "KB Articles Status" : strGroup = "<groupby><order><heading>KB.NotReadyForUse</heading></order></groupby>"
        End Select
        Return "<view type=""table""><viewname>" & strView & "</viewname>" & strGroup &
            "<orderby><order><heading>" & strSort & "</heading></order></orderby></view>"
    End Function

    ''' <summary>Applies the add-in's view of that name to the folder, making it there first.</summary>
    Public Sub LoadView(ByVal oufFolder As Outlook.MAPIFolder, ByVal strView As String)
10:     On Error GoTo L0
20:     Dim objView As Outlook.View = Nothing
30:     For Each v As Outlook.View In oufFolder.Views
40:         If v.Name = strView Then objView = v : Exit For
50:     Next
60:     If objView Is Nothing Then
70:         objView = oufFolder.Views.Add(strView, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionThisFolderEveryone)
80:         objView.XML = ViewXml(strView)
90:         objView.Save()
100:    End If
110:    objView.Apply()
120:    SelectedViewID = strView
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "Views.LoadView", strView)
    End Sub

End Module

''' <summary>
''' The update check: with the network-share choice (2) the add-in in the team's setup folder is
''' compared with this one; the vendor-site choice (1) needs the vendor's server, which is not
''' reached from here, and says so unless silent.
''' </summary>
Public Module mUpgrade

    Public Sub subCheckUpgrade(ByVal blnSilent As Boolean)
10:     On Error GoTo L0
20:     If objTeamSettings Is Nothing Then Exit Sub
30:     Dim verMine As Version = GetType(mUpgrade).Assembly.GetName().Version
40:     Select Case objTeamSettings.intUpgradeChoice
            Case 2
50:             Dim strSetup As String = Path.Combine(Trim(objTeamSettings.strUpgradeFoderPath), IO.Path.GetFileName(GetType(mUpgrade).Assembly.Location))
60:             If Not File.Exists(strSetup) Then
70:                 If Not blnSilent Then PopupMessage("No add-in setup was found in " & objTeamSettings.strUpgradeFoderPath, PRODUCTNAME)
80:                 Exit Sub
90:             End If
100:            Dim verSetup As New Version(FileVersionInfo.GetVersionInfo(strSetup).FileVersion)
110:            If verSetup > verMine Then
120:                ShowHTMLUpgradeContent(verSetup.ToString(), File.GetLastWriteTime(strSetup).ToShortDateString(), "")
130:            ElseIf Not blnSilent Then
140:                PopupMessage("You have the latest version (" & verMine.ToString() & ").", PRODUCTNAME)
150:            End If
160:        Case 1
170:            If Not blnSilent Then PopupMessage("The update server could not be reached. Please visit the product page to check for updates.", PRODUCTNAME)
180:    End Select
190:    Exit Sub
L0:
200:    If Not blnSilent Then subGlobalErrorHandler(Err, Erl, "Upgrade.subCheckUpgrade", "")
    End Sub

End Module
