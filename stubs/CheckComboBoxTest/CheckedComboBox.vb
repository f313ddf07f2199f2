' Stand-in for CheckComboBoxTest.CheckedComboBox and CCBoxItem: a combo box whose drop-down is a
' list of check boxes; CheckedItems are the ticked items, the text joins their names with
' ValueSeparator, and DropDownClosed fires when the list closes.

''' <summary>An item with a shown name and a value.</summary>
Public Class CCBoxItem
    Public Property Name As String
    Public Property Value As Integer
    Public Sub New()
    End Sub
    Public Sub New(ByVal strName As String, ByVal intValue As Integer)
        Name = strName : Value = intValue
    End Sub
    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

Public Class CheckedComboBox
    Inherits ComboBox

    ''' <summary>The items; Add takes an optional check state.</summary>
    Public Class CheckedItemList
        Private ReadOnly cb As CheckedComboBox
        Friend Sub New(ByVal o As CheckedComboBox)
            cb = o
        End Sub
        Public Function Add(ByVal item As Object) As Integer
            Return Add(item, False)
        End Function
        Public Function Add(ByVal item As Object, ByVal blnChecked As Boolean) As Integer
            cb.lstItems.Add(item)
            cb.lstChecked.Add(blnChecked)
            cb.BaseItems.Add(item)
            cb.UpdateText()
            Return cb.lstItems.Count - 1
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return cb.lstItems.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return cb.lstItems(i)
            End Get
        End Property
        Public Sub Clear()
            cb.lstItems.Clear() : cb.lstChecked.Clear() : cb.BaseItems.Clear()
            cb.UpdateText()
        End Sub
        Public Sub RemoveAt(ByVal i As Integer)
            cb.lstItems.RemoveAt(i) : cb.lstChecked.RemoveAt(i) : cb.BaseItems.RemoveAt(i)
            cb.UpdateText()
        End Sub
        Public Function GetEnumerator() As IEnumerator
            Return cb.lstItems.GetEnumerator()
        End Function
    End Class

    Friend ReadOnly lstItems As New List(Of Object)
    Friend ReadOnly lstChecked As New List(Of Boolean)
    Private ReadOnly lstPopup As New CheckedListBox With {.BorderStyle = BorderStyle.FixedSingle, .IntegralHeight = False, .Visible = False}
    Private blnSyncing As Boolean

    Public ReadOnly Property Items As CheckedItemList
    Public Property ValueSeparator As String = ", "
    Public Property CheckOnClick As Boolean = True

    Public Sub New()
        Items = New CheckedItemList(Me)
        AddHandler lstPopup.ItemCheck, AddressOf Popup_ItemCheck
        AddHandler lstPopup.LostFocus, Sub() HidePopup()
        AddHandler lstPopup.KeyDown, Sub(o, e) If e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.Enter Then HidePopup()
    End Sub

    Friend ReadOnly Property BaseItems As ComboBox.ObjectCollection
        Get
            Return MyBase.Items
        End Get
    End Property

    ''' <summary>The ticked items, in list order.</summary>
    Public ReadOnly Property CheckedItems As List(Of CCBoxItem)
        Get
            Dim l As New List(Of CCBoxItem)
            For i As Integer = 0 To lstItems.Count - 1
                If lstChecked(i) Then l.Add(If(TryCast(lstItems(i), CCBoxItem), New CCBoxItem(Convert.ToString(lstItems(i)), i)))
            Next
            Return l
        End Get
    End Property

    Public Sub SetItemChecked(ByVal i As Integer, ByVal blnChecked As Boolean)
        lstChecked(i) = blnChecked
        UpdateText()
    End Sub

    Public Function GetItemChecked(ByVal i As Integer) As Boolean
        Return lstChecked(i)
    End Function

    Friend Sub UpdateText()
        Dim names As List(Of String) = CheckedItems.Select(Function(x) x.Name).ToList()
        If names.Count > 0 Then Text = String.Join(ValueSeparator, names)
    End Sub

    ''' <summary>Opens the list of check boxes instead of the plain list.</summary>
    Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
        MyBase.OnDropDown(e)
        BeginInvoke(New MethodInvoker(AddressOf ShowPopup))
    End Sub

    ''' <summary>The check list is laid over the form just under the box (a ToolStripDropDown host
    ''' shows no items under Mono), and closes when it loses the focus or on Escape/Enter.</summary>
    Public Sub ShowPopup()
        DroppedDown = False
        Dim frm As Form = FindForm()
        If frm Is Nothing Then Exit Sub
        blnSyncing = True
        lstPopup.Items.Clear()
        lstPopup.CheckOnClick = CheckOnClick
        For i As Integer = 0 To lstItems.Count - 1
            lstPopup.Items.Add(lstItems(i), lstChecked(i))
        Next
        blnSyncing = False
        If lstPopup.Parent IsNot frm Then frm.Controls.Add(lstPopup)
        lstPopup.Location = frm.PointToClient(PointToScreen(New Point(0, Height)))
        lstPopup.Size = New Size(Width, Math.Min(Math.Max(1, lstItems.Count), MaxDropDownItems) * lstPopup.ItemHeight + 4)
        lstPopup.Visible = True
        lstPopup.BringToFront()
        lstPopup.Focus()
    End Sub

    Private Sub HidePopup()
        If Not lstPopup.Visible Then Exit Sub
        lstPopup.Visible = False
        OnListClosed()
    End Sub

    Private Sub Popup_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs)
        If blnSyncing Then Exit Sub
        lstChecked(e.Index) = (e.NewValue = CheckState.Checked)
        UpdateText()
    End Sub

    ''' <summary>The plain list's own closing is not passed on; the check list's closing is.</summary>
    Protected Overrides Sub OnDropDownClosed(ByVal e As EventArgs)
    End Sub

    Private Sub OnListClosed()
        MyBase.OnDropDownClosed(EventArgs.Empty)
    End Sub
End Class
