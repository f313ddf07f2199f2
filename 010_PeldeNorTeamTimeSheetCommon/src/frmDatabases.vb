''' <summary>
''' Lets the user pick a database from lvDatabases. Selecting an item copies its text into
''' ChosenDatabase, and the Choose and Cancel buttons hide the form with DialogResult OK or None.
''' </summary>
Public Class frmDatabases
    Public ChosenDatabase As String = ""

    Private Sub cmdChoose_Click(sender As Object, e As EventArgs) Handles cmdChoose.Click
10:     On Error GoTo L0
20:     Me.DialogResult = Windows.Forms.DialogResult.OK
30:     Me.Hide()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "frmDatabases.cmdChoose_Click", "")
    End Sub

    ''' <summary>
    ''' ChosenDatabase is not reset here, so the caller has to check DialogResult before using it.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
10:     On Error GoTo L0
20:     Me.DialogResult = Windows.Forms.DialogResult.None
30:     Me.Hide()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "frmDatabases.cmdCancel_Click", "")
    End Sub

    ''' <summary>
    ''' If the selection is cleared, ChosenDatabase keeps its previous or initial value, so Choose
    ''' can still return OK with that value.
    ''' </summary>
    Private Sub lvDatabases_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvDatabases.SelectedIndexChanged
10:     On Error GoTo L0
20:     If Not (Me.lvDatabases.SelectedItems Is Nothing) Then
30:         If Me.lvDatabases.SelectedItems.Count > 0 Then
40:             Me.ChosenDatabase = Me.lvDatabases.SelectedItems(0).Text
50:         End If
60:     End If
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "frmDatabases.lvDatabases_SelectedIndexChanged", "")
    End Sub

End Class
