' Keeps user-interface settings and a form for choosing the mail folders used as configured lists.
' cUISettings holds window sizes, column widths and options as integers, loading and saving each
' group under its own registry section. fChooseCommonLists copies
' objTeamSettings.objConfiguredListsMail into lvLists on load and lets the user add or remove
' folders in the list view. Nothing reaches the settings until cbSave copies the list view back
' and writes the ConfiguredFolders section.
Imports PeldeNor.PersonalKBHelper.mCommonCodes


Public Class cUISettings
    Public KBForm_Layout As Integer

    Public SelectKB_Width As Integer
    Public SelectKB_Height As Integer
    Public SelectKB_WindowState As Integer

    Public SelectKB_Preview As Integer
    Public SelectKB_SelectedFormat As Integer
    Public SelectKB_SendDirectly As Integer
    Public SelectKB_ArticleNaming As Integer

    Public SelectedKB_Orientation As Integer
    ''' <summary>
    ''' Created with the object, so the read and save methods can call FromString and ToText without
    ''' a null check.
    ''' </summary>
    Public SelectKB_FoldersList As New cPlainList

    Public Types_Width As Integer
    Public Types_Height As Integer
    Public Types_WindowState As Integer
    Public Types_Col_Name As Integer
    Public Types_Col_Category As Integer

    Public Categories_Col_Name As Integer
    Public Categories_Col_Rate As Integer

    ''' <summary>
    ''' Under On Error Resume Next a failed read or conversion skips only that assignment. The field
    ''' then keeps its previous value, which is 0 on a new object.
    ''' </summary>
    Public Sub ReadKBFormValues()
10:     On Error Resume Next
20:     KBForm_Layout = ReadSettingFromRegistry("KBFormUI", "KBForm_Layout", "0")
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' This one has no error handler, so a failure in WriteSettingToRegistry reaches the caller.
    ''' </summary>
    Public Sub SaveKBFormvalues()
        WriteSettingToRegistry("KBFormUI", "KBForm_Layout", KBForm_Layout)
    End Sub

    ''' <summary>
    ''' Each default is a string that Visual Basic converts to Integer on assignment. If the stored
    ''' Types_Width is "abc", the conversion fails, the line is skipped and Types_Width keeps its
    ''' old value. Err.Clear at the end leaves no error behind for the caller.
    ''' </summary>
    Public Sub ReadProblemsListValues()
10:     On Error Resume Next
20:     Types_Width = ReadSettingFromRegistry("ProblemsList", "Types_Width", "800")
30:     Types_Height = ReadSettingFromRegistry("ProblemsList", "Types_Height", "600")
40:     Types_WindowState = ReadSettingFromRegistry("ProblemsList", "Types_WindowState", "0")
50:     Types_Col_Name = ReadSettingFromRegistry("ProblemsList", "Types_Col_Name", "140")
60:     Types_Col_Category = ReadSettingFromRegistry("ProblemsList", "Types_Col_Category", "140")

100:    Categories_Col_Name = ReadSettingFromRegistry("ProblemsList", "Categories_Col_Name", "140")
110:    Categories_Col_Rate = ReadSettingFromRegistry("ProblemsList", "Categories_Col_Rate", "60")

130:    Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the same keys and section that ReadProblemsListValues reads, so a saved value is read
    ''' back on the next load.
    ''' </summary>
    Public Sub SaveProblemsListValues()
10:     On Error Resume Next
20:     WriteSettingToRegistry("ProblemsList", "Types_Width", Types_Width)
30:     WriteSettingToRegistry("ProblemsList", "Types_Height", Types_Height)
40:     WriteSettingToRegistry("ProblemsList", "Types_WindowState", Types_WindowState)
50:     WriteSettingToRegistry("ProblemsList", "Types_Col_Name", Types_Col_Name)
60:     WriteSettingToRegistry("ProblemsList", "Types_Col_Category", Types_Col_Category)
100:    WriteSettingToRegistry("ProblemsList", "Categories_Col_Name", Categories_Col_Name)
110:    WriteSettingToRegistry("ProblemsList", "Categories_Col_Rate", Categories_Col_Rate)

130:    Err.Clear()
140:
    End Sub

    ''' <summary>
    ''' The registry key names here drop the SelectKB_ prefix that the field names carry.
    ''' </summary>
    Public Sub ReadSelectKBUIValues()
10:     On Error Resume Next
        SelectKB_SendDirectly = ReadSettingFromRegistry("SelectKBUI", "SendDirectly", "0")
        SelectKB_SelectedFormat = ReadSettingFromRegistry("SelectKBUI", "SelectedFormat", "2")
        SelectKB_Preview = ReadSettingFromRegistry("SelectKBUI", "Preview", "0")
        SelectKB_ArticleNaming = ReadSettingFromRegistry("SelectKBUI", "ArticleNaming", "0")
        SelectKB_WindowState = ReadSettingFromRegistry("SelectKBUI", "WindowState", "0")
        SelectKB_Width = ReadSettingFromRegistry("SelectKBUI", "Width", "640")
        SelectKB_Height = ReadSettingFromRegistry("SelectKBUI", "Height", "480")
        SelectedKB_Orientation = ReadSettingFromRegistry("SelectKBUI", "Orientation", "1")
        ' Both FromString and ToText in SaveSelectKBUIValues are given the pipe separator, so a
        ' saved list is read back in the same form. Changing it on one side only would break that
        ' round trip.
        SelectKB_FoldersList.FromString(ReadSettingFromRegistry("SelectKBUI", "FoldersList", ""), "|")

20:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Every write is attempted even if an earlier one fails, because On Error Resume Next moves on
    ''' to the next line.
    ''' </summary>
    Public Sub SaveSelectKBUIValues()
10:     On Error Resume Next
20:     WriteSettingToRegistry("SelectKBUI", "SendDirectly", SelectKB_SendDirectly)
30:     WriteSettingToRegistry("SelectKBUI", "SelectedFormat", SelectKB_SelectedFormat)
40:     WriteSettingToRegistry("SelectKBUI", "Preview", SelectKB_Preview)
50:     WriteSettingToRegistry("SelectKBUI", "ArticleNaming", SelectKB_ArticleNaming)
60:     WriteSettingToRegistry("SelectKBUI", "WindowState", SelectKB_WindowState)
70:     WriteSettingToRegistry("SelectKBUI", "Width", SelectKB_Width)
80:     WriteSettingToRegistry("SelectKBUI", "Height", SelectKB_Height)
90:     WriteSettingToRegistry("SelectKBUI", "Orientation", SelectedKB_Orientation)
100:    WriteSettingToRegistry("SelectKBUI", "FoldersList", SelectKB_FoldersList.ToText("|", False))

110:    Err.Clear()
120:
    End Sub
End Class


Public Class fChooseCommonLists
    Private Sub fChooseCommonLists_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs whenever the form closes, including the Close call in cbSave_Click. cmdCancel_Click
        ' uses Hide, which doesn't raise FormClosing.
        subSendMessage(555)
    End Sub
    ''' <summary>
    ''' The list view is filled from the settings object each time the form loads. Delete starts
    ''' disabled because nothing is selected yet.
    ''' </summary>
    Private Sub fChooseCommonLists_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo err_comp

20:     TopMost = False

90:     objTeamSettings.objConfiguredListsMail.ToListView(lvLists)

100:    cmdDelete.Enabled = False

150:    Exit Sub

err_comp:
160:    subGlobalErrorHandler(Err, Erl, "fChooseCommonLists_Load", "")
    End Sub
    ''' <summary>
    ''' Enables the list and shows the warning label with empty text. No Handles clause is attached
    ''' to this handler.
    ''' </summary>
    Private Sub optExisting_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lvLists.Enabled = True
        lblWarning.Text = ""
        lblWarning.Visible = True
    End Sub
    Private Sub optNew_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lvLists.Enabled = False
        lblWarning.Visible = False
    End Sub

    ''' <summary>
    ''' Hides the form without copying lvLists back to the settings, so adds and deletes since the
    ''' last save are not kept in objConfiguredListsMail.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SelectedKey = ""
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Enables Delete on any change, deselection included. lvLists_SelectedIndexChanged then sets
    ''' it again from the actual selected count.
    ''' </summary>
    Private Sub lvLists_ItemSelectionChanged(sender As Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvLists.ItemSelectionChanged
        cmdDelete.Enabled = True
    End Sub

    Private Sub lvLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvLists.SelectedIndexChanged
10:     On Error GoTo err_comp
20:     If Not lvLists.SelectedItems Is Nothing Then
30:         If lvLists.SelectedItems.Count = 0 Then
50:             cmdDelete.Enabled = False
60:
            Else
80:             cmdDelete.Enabled = True
90:
            End If
100:
        End If
110:    Exit Sub
err_comp:
120:    subGlobalErrorHandler(Err, Erl, "fChooseLists.lvLists_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Only the first selected item is removed, and only from the list view. The confirmation text
    ''' gets that item's first column in place of [LIST_NAME]. The removal lasts only if cbSave is
    ''' clicked afterwards.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
10:     On Error GoTo err_comp
20:
30:     If Not lvLists.SelectedItems Is Nothing Then
40:         If lvLists.SelectedItems.Count > 0 Then
50:             Dim strTag As String = lvLists.SelectedItems(0).Tag
60:             Dim msgResult As MsgBoxResult = MsgBox(Replace(LANG_REMOVE_CONFIGURED_LIST_CONFIRMATION, "[LIST_NAME]", lvLists.SelectedItems(0).SubItems.Item(0).Text), MsgBoxStyle.Question + vbYesNo)
70:             If msgResult = MsgBoxResult.Yes Then
90:                 On Error Resume Next
100:                lvLists.SelectedItems(0).Remove()
110:                Err.Clear()
120:                cmdDelete.Enabled = False
140:
                End If   'user confirmation to remove
150:
            End If  'items number > 0
160:
        End If  'items not nothing
170:    Exit Sub
err_comp:
180:    subGlobalErrorHandler(Err, Erl, "fChooseCommonLists.cmdDelete_Click", "")
    End Sub

    ''' <summary>
    ''' Loops until a folder is added or the user stops. TopMost is False while the picker is open,
    ''' so the picker can come to the front, and True again once it returns. A folder whose
    ''' DefaultItemType is 0 is added with its name as text and its FolderPath as Name, subitem and
    ''' Tag. Any other folder type asks whether to pick again. The same folder can be added twice,
    ''' because no check is made for duplicates.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
10:     On Error GoTo err_comp
20:     Dim objFolder As Object = Nothing
30:     Do
40:         TopMost = False
50:         On Error Resume Next
60:         objFolder = funcPickOutlookFolderRDO(Me)
70:         Err.Clear()
80:         TopMost = True
90:         On Error GoTo err_comp
100:        If Not objFolder Is Nothing Then
110:            If objFolder.DefaultItemType = 0 Then
120:
130:                Dim objLvI As System.Windows.Forms.ListViewItem = lvLists.Items.Add(objFolder.Name, "folder")
140:                objLvI.Name = objFolder.FolderPath
150:                objLvI.SubItems.Add(objFolder.FolderPath)
170:                objLvI.Tag = objFolder.FolderPath
180:                Exit Do
                Else
190:                Dim msgResult As MsgBoxResult = MsgBox("'" & objFolder.Name & "' is not a supported folder type! Do you want to pick another folder?", MsgBoxStyle.Question + vbYesNo, "Personal Knowledgebase Add-in")
200:                If msgResult = MsgBoxResult.Yes Then
210:
                    Else
                        ' The user declined to pick another folder after an unsupported folder
                        ' type.
                        Exit Do
                    End If
                End If
            Else
                ' The picker returned Nothing, either because it was cancelled or because its
                ' error was suppressed by On Error Resume Next.
                Exit Do
            End If
        Loop
220:
230:
240:
250:    TopMost = False
260:    objFolder = Nothing
270:    Exit Sub
err_comp:
280:    subGlobalErrorHandler(Err, Erl, "fChooseCommonLists.cmdNew_Click", "")
    End Sub

    ''' <summary>
    ''' Copies the list view into objConfiguredListsMail and then writes only the ConfiguredFolders
    ''' section. The copy must come first, or the old list would be saved.
    ''' </summary>
    Private Sub cbSave_Click(sender As Object, e As EventArgs) Handles cbSave.Click
10:     On Error GoTo err_comp
20:     objTeamSettings.objConfiguredListsMail.FromListView(lvLists)
30:     objTeamSettings.SaveSettingsToRegistry(eAdminSections.ConfiguredFolders)
        ' Closing raises FormClosing, which sends message 555. If an earlier step fails, the
        ' handler runs instead and the form stays open.
        Me.Close()
40:     Exit Sub
err_comp:
50:     subGlobalErrorHandler(Err, Erl, "fChooseCommonLists.cbSave_Click", "")
    End Sub
End Class
