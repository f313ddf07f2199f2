Imports System.Reflection

''' <summary>
''' Answers the dialogs a statistics viewer opens, as a person does: Mono's open/save file dialog
''' gets the next queued path typed in and its button pressed, the predefined-views list (046) or the
''' saved-views list (080) gets the queued view picked and Load pressed, the report-name dialog (080)
''' gets the queued name and Save pressed. Any other modal window is noted in Seen and cancelled.
''' </summary>
Public Class ViewerDialogs
    Implements IDisposable

    Public ReadOnly Files As New Queue(Of String)
    Public ReadOnly Views As New Queue(Of String)
    Public ReadOnly Names As New Queue(Of String)
    Public ReadOnly Seen As New List(Of String)
    Private WithEvents m_Timer As New Timer With {.Interval = 100}

    Public Sub New()
        m_Timer.Start()
    End Sub

    Private Shared Function Field(o As Object, strName As String) As Object
        Dim t As Type = o.GetType
        While t IsNot Nothing
            Dim f = t.GetField(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        End While
        Return Nothing
    End Function

    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse f.Tag IsNot Nothing Then Continue For
            Dim owner As Object = Field(f, "owner")
            If TypeOf owner Is FileDialog AndAlso Files.Count > 0 Then
                f.Tag = "answered"
                Dim strFile As String = Files.Dequeue()
                ' the person goes to the file's folder first (the dialog may open on a folder that is absent)
                Dim view As Object = Field(owner, "mwfFileView")
                view.GetType.GetMethod("ChangeDirectory", New Type() {GetType(Object), GetType(String)}).Invoke(view, New Object() {Nothing, IO.Path.GetDirectoryName(strFile)})
                CType(Field(owner, "fileNameComboBox"), ComboBox).Text = strFile
                Dim dlg As Form = f
                f.BeginInvoke(New Action(Sub()
                                             GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, New Object() {Nothing, EventArgs.Empty})
                                             dlg.Tag = Nothing ' the viewer shows the same dialog again later
                                         End Sub))
            ElseIf f.GetType.Name = "frmPredefinedViews" AndAlso Views.Count > 0 Then
                f.Tag = "answered"
                Dim tv = CType(f.Controls.Find("tvReports", True)(0), TreeView)
                tv.SelectedNode = tv.Nodes.Find(Views.Dequeue(), True)(0)
                CType(f.Controls.Find("cmdLoad", True)(0), Button).PerformClick()
            ElseIf f.GetType.Name = "frmViews" AndAlso Views.Count > 0 AndAlso Field(f, "lv") IsNot Nothing Then
                f.Tag = "answered"
                Dim strView As String = Views.Dequeue()
                CType(Field(f, "lv"), ListView).Items.Cast(Of ListViewItem).First(Function(i) i.Text = strView).Selected = True
                CType(Field(f, "cmdLoad"), Button).PerformClick()
            ElseIf f.GetType.Name = "frmReportName" AndAlso Names.Count > 0 AndAlso Field(f, "cmdSave") IsNot Nothing Then
                f.Tag = "answered"
                CType(Field(f, "txtReport"), TextBox).Text = Names.Dequeue()
                CType(Field(f, "cmdSave"), Button).PerformClick()
            ElseIf f.Modal Then
                f.Tag = "answered"
                Dim sb As New System.Text.StringBuilder(f.GetType.Name & ": " & f.Text & " " & CStr(Field(f, "msgbox_text")))
                For Each c As Control In f.Controls.Find("txtReport", True)
                    sb.Append(" | ").Append(c.Text)
                Next
                Seen.Add(sb.ToString)
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
        m_Timer.Dispose()
    End Sub
End Class
