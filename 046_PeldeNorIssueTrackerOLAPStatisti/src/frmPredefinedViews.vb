''' <summary>
''' Shows a fixed tree of predefined report views grouped under folder nodes and returns the chosen
''' view's key to the code that opened it as a dialog. On load, InitializeReports rebuilds the tree.
''' The Load button and a double-click accept only a leaf node: they copy its Name into
''' SelectedViewKey and close the dialog with OK. Cancel clears the key instead, so the caller
''' should read SelectedViewKey after ShowDialog returns.
''' </summary>
Public Class frmPredefinedViews
    ''' <summary>
    ''' Set to a leaf's key such as "Callers5" on OK and to an empty string on Cancel; closing the
    ''' window any other way leaves it unchanged.
    ''' </summary>
    Public SelectedViewKey As String

    ''' <summary>
    ''' Clears the tree before refilling it, so another call does not duplicate nodes. Folders are
    ''' added with an empty key, so only leaves carry usable keys, and those keys skip numbers
    ''' (Cases3, Cases4, then Cases9). Any runtime error jumps to L0 and is passed to
    ''' subGlobalErrorHandler together with the label Erl reports for the failing statement.
    ''' </summary>
    Sub InitializeReports()
1:      On Error GoTo L0

2:      Dim oNode As TreeNode
3:      With Me.tvReports
4:          .Nodes.Clear()

            'Tickets
5:          oNode = .Nodes.Add("", "Tickets", "folder")
6:          oNode.Nodes.Add("Cases3", "Author - Tickets", "report", "report")
7:          oNode.Nodes.Add("Cases4", "Resolved - Tickets", "report", "report")
8:          oNode.Nodes.Add("Cases5", "Status - Tickets", "report", "report")
9:          oNode.Nodes.Add("Cases6", "Status - Time Spent", "report", "report")
10:         oNode.Nodes.Add("Cases9", "Tickets - Cost", "report", "report")

            'Callers
11:         oNode = .Nodes.Add("", "Callers", "folder")
12:         oNode.Nodes.Add("Callers1", "Callers - Time Spent", "report", "report")
13:         oNode.Nodes.Add("Callers2", "Callers - Average Time Spent", "report", "report")
14:         oNode.Nodes.Add("Callers5", "Callers - Tickets", "report", "report")
15:         oNode.Nodes.Add("Callers6", "Callers - Cost", "report", "report")

            'Date/Time
16:         oNode = .Nodes.Add("", "Date/Time", "folder")
17:         oNode.Nodes.Add("Date/Time1", "Created Date - Tickets", "report", "report")
18:         oNode.Nodes.Add("Date/Time2", "Due Date - Tickets", "report", "report")
19:         oNode.Nodes.Add("Date/Time3", "Resolved Date - Tickets", "report", "report")
20:         oNode.Nodes.Add("Date/Time4", "Resolved Date - Cost", "report", "report")
21:         oNode.Nodes.Add("Date/Time5", "Resolved Date - Time Spent", "report", "report")
22:         oNode.Nodes.Add("Date/Time7", "Resolved Date - Average Time Spent", "report", "report")

            'Problems
23:         oNode = .Nodes.Add("", "Problems", "folder")
24:         oNode.Nodes.Add("Problems1", "Problems - Time Spents", "report", "report")
25:         oNode.Nodes.Add("Problems3", "Problems - Tickets", "report", "report")
26:         oNode.Nodes.Add("Problems4", "Problems - Cost", "report", "report")
27:         oNode.Nodes.Add("Problems5", "Problems - Average Time Spent", "report", "report")

            'Technicians
28:         oNode = .Nodes.Add("", "Technicians", "folder")
29:         oNode.Nodes.Add("Technicians1", "Technician - Tickets", "report", "report")
30:         oNode.Nodes.Add("Technicians2", "Technician - Cost", "report", "report")
31:         oNode.Nodes.Add("Technicians3", "Technician - Time Spent", "report", "report")
32:         oNode.Nodes.Add("Technicians5", "Technician - Average Time Spent", "report", "report")

33:         tvReports.ExpandAll()
34:     End With

        ' Keeps the normal path from falling through into the error handler.
        Exit Sub
L0:
35:     Call subGlobalErrorHandler(Err, Erl(), "fPredefinedReports.InitializeReports", "")
    End Sub

    Private Sub frmPredefinedViews_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        Call InitializeReports()
    End Sub

    Private Sub cmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        If Not (tvReports.SelectedNode Is Nothing) Then
            ' A node with children is a folder. For example, "Tickets" has five children, so
            ' pressing Load with it selected leaves the dialog open.
            If tvReports.SelectedNode.Nodes.Count = 0 Then
                Me.Visible = False
                ' Name is the key given to Nodes.Add, e.g. "Date/Time4", not the visible text.
                SelectedViewKey = tvReports.SelectedNode.Name
                Me.DialogResult = DialogResult.OK ' ends ShowDialog (Mono keeps a hidden modal form's loop running)
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Gives the caller an empty key to test when nothing was chosen.
        SelectedViewKey = ""
        Me.DialogResult = DialogResult.Cancel ' ends ShowDialog (Mono keeps a hidden modal form's loop running)
    End Sub

    Private Sub tvReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvReports.DoubleClick
        If Not (tvReports.SelectedNode Is Nothing) Then
            ' Uses the same leaf-only rule as cmdLoad_Click, so double-clicking a folder never
            ' closes the dialog.
            If tvReports.SelectedNode.Nodes.Count = 0 Then
                Me.Visible = False
                SelectedViewKey = tvReports.SelectedNode.Name
                Me.DialogResult = DialogResult.OK ' ends ShowDialog (Mono keeps a hidden modal form's loop running)
            End If
        End If
    End Sub

End Class
