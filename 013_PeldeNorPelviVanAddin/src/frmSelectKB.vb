Imports PeldeNor.PelviVanHelper

''' <summary>
''' Picks the KB article to reply with: a KB folder of the team (its configured mail folders), the
''' articles in it (ID, subject), how the article goes into the reply (attached as a document,
''' embedded, or as a .msg) and how the attachment is named. OK fills the public fields.
''' </summary>
Public Class frmSelectKB
    Inherits Form

    Public strSelectedKB As String = ""
    Public strSelectedEntryID As String = ""
    Public strSelectedKBFolderPath As String = ""
    Public SelectedKBID As Integer = 0
    Public blnSendDirectly As Boolean = False
    ''' <summary>0 Word document, 1 PDF, 2 embedded in the body, 3 RTF, 4 HTML, 5 Outlook .msg.</summary>
    Public intSelectedFormatEmbed As Integer = 2
    ''' <summary>0 "KB#ID", 1 subject, 2 "KB#ID subject".</summary>
    Public intSelectedNamingScheme As Integer = 0
    Public KBSubject As String = ""

    Public WithEvents cboFolders As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
    Public WithEvents lvKB As New ListView With {.View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Dock = DockStyle.Fill}
    Public cboFormat As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
    Public cboNaming As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
    Public chkSendDirectly As New CheckBox With {.Text = "Send directly", .AutoSize = True}
    Public WithEvents cmdOK As New Button With {.Text = "Reply with KB", .Width = 110}
    Private cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Select a KB article"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(560, 380)
        lvKB.Columns.Add("ID", 70)
        lvKB.Columns.Add("Subject", 440)
        cboFormat.Items.AddRange({"Word document", "PDF document", "Embedded in the reply", "RTF document", "HTML document", "Outlook item (.msg)"})
        cboNaming.Items.AddRange({"KB#ID", "Subject", "KB#ID Subject"})
        cboFormat.SelectedIndex = intSelectedFormatEmbed
        cboNaming.SelectedIndex = intSelectedNamingScheme
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36}
        pnl.Controls.AddRange({cboFormat, cboNaming, chkSendDirectly, cmdOK, cmdCancel})
        Controls.Add(lvKB)
        Controls.Add(cboFolders)
        Controls.Add(pnl)
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub frmSelectKB_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error GoTo L0
20:     cboFolders.Items.Clear()
30:     For Each objList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
40:         cboFolders.Items.Add(objList.FolderPath)
50:     Next
60:     If cboFolders.Items.Count > 0 Then cboFolders.SelectedIndex = 0
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "frmSelectKB.Load", "")
    End Sub

    ''' <summary>The KB articles of the chosen folder, by ID.</summary>
    Private Sub cboFolders_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFolders.SelectedIndexChanged
10:     On Error GoTo L0
20:     lvKB.Items.Clear()
30:     Dim oufFolder As Outlook.MAPIFolder = funcFolderFromPath(CStr(cboFolders.SelectedItem), False)
40:     If oufFolder Is Nothing Then Exit Sub
50:     For Each objItem As Object In oufFolder.Items
60:         If UCase(CStr(objItem.MessageClass)) <> UCase(KB_MESSAGE_CLASSS) Then Continue For
70:         Dim lvItem As New ListViewItem(CStr(funcGetUserDefinedFieldValue(objItem.UserProperties, KB_ID, VariantType.String, "")))
80:         lvItem.SubItems.Add(CStr(objItem.Subject))
90:         lvItem.Tag = CStr(objItem.EntryID)
100:        lvKB.Items.Add(lvItem)
110:    Next
120:    If lvKB.Items.Count > 0 Then lvKB.Items(0).Selected = True
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "frmSelectKB.cboFolders_SelectedIndexChanged", "")
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If lvKB.SelectedItems.Count = 0 Then Exit Sub
        Dim lvItem As ListViewItem = lvKB.SelectedItems(0)
        strSelectedEntryID = CStr(lvItem.Tag)
        SelectedKBID = CInt(fnz(lvItem.Text, VariantType.Integer))
        KBSubject = lvItem.SubItems(1).Text
        strSelectedKB = KBSubject
        strSelectedKBFolderPath = CStr(cboFolders.SelectedItem)
        intSelectedFormatEmbed = cboFormat.SelectedIndex
        intSelectedNamingScheme = cboNaming.SelectedIndex
        blnSendDirectly = chkSendDirectly.Checked
        DialogResult = DialogResult.OK
    End Sub

    Private Sub lvKB_DoubleClick(sender As Object, e As EventArgs) Handles lvKB.DoubleClick
        cmdOK.PerformClick()
    End Sub
End Class
