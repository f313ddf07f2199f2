' Stand-in for FarPoint Spread's control (FarPoint.Win.Spread.FpSpread and its event arguments):
' shows the active SheetView in a DataGridView in virtual mode (values, looks and notes are read
' from the sheet as rows are drawn), hands the user's edits back to the sheet and
' raises the spread's events; saves to Excel (NPOI 2.7.2), to its own XML file and, when printing
' to PDF, through PDFsharp 6.2.4.
Imports System.ComponentModel
Imports System.IO
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Namespace FarPoint.Win.Spread

    Public Class ChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property View As SheetView
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public Sub New(ByVal v As SheetView, ByVal r As Integer, ByVal c As Integer)
            View = v : Row = r : Column = c
        End Sub
    End Class

    Public Class CellClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property View As SheetView
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property X As Integer
        Public ReadOnly Property Y As Integer
        Public ReadOnly Property Button As MouseButtons
        Public ReadOnly Property ColumnHeader As Boolean
        Public ReadOnly Property RowHeader As Boolean
        Public Property Cancel As Boolean
        Public Sub New(ByVal v As SheetView, ByVal r As Integer, ByVal c As Integer, ByVal intX As Integer, ByVal intY As Integer, ByVal b As MouseButtons, ByVal blnColumnHeader As Boolean, ByVal blnRowHeader As Boolean)
            View = v : Row = r : Column = c : X = intX : Y = intY : Button = b : ColumnHeader = blnColumnHeader : RowHeader = blnRowHeader
        End Sub
    End Class

    Public Class EditorNotifyEventArgs
        Inherits EventArgs
        Public ReadOnly Property View As SheetView
        Public ReadOnly Property EditingControl As Control
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public Sub New(ByVal v As SheetView, ByVal ctl As Control, ByVal r As Integer, ByVal c As Integer)
            View = v : EditingControl = ctl : Row = r : Column = c
        End Sub
    End Class

    Public Delegate Sub ChangeEventHandler(ByVal sender As Object, ByVal e As ChangeEventArgs)
    Public Delegate Sub CellClickEventHandler(ByVal sender As Object, ByVal e As CellClickEventArgs)
    Public Delegate Sub EditorNotifyEventHandler(ByVal sender As Object, ByVal e As EditorNotifyEventArgs)

    ''' <summary>The spreadsheet control.</summary>
    Public Class FpSpread
        Inherits UserControl
        Implements ISupportInitialize

        Friend Shared LastFocused As FpSpread
        Public ReadOnly Property Sheets As SheetViewCollection
        Public ReadOnly Property Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
            .AllowUserToResizeRows = False, .BackgroundColor = SystemColors.Window, .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2}
        Private intActive As Integer = -1
        Private intInit As Integer
        Private blnFilling As Boolean
        Private objShown As SheetView
        Private enH As ScrollBarPolicy, enV As ScrollBarPolicy

        Public Property About As String = ""
        Public Property ButtonDrawMode As ButtonDrawModes
        Public Property TextTipPolicy As Integer
        Public Property ScrollBarTrackPolicy As Integer

        Public Event Change As ChangeEventHandler
        Public Event CellClick As CellClickEventHandler
        Public Event CellDoubleClick As CellClickEventHandler
        Public Event ButtonClicked As EditorNotifyEventHandler
        Public Event ComboCloseUp As EditorNotifyEventHandler
        Public Event ComboSelChange As EditorNotifyEventHandler
        Public Event EditChange As EditorNotifyEventHandler
        Public Event EditModeOn As EventHandler
        Public Event EditModeOff As EventHandler

        Public Sub New()
            Sheets = New SheetViewCollection(Me)
            Controls.Add(Grid)
            Grid.VirtualMode = True
            AddHandler Grid.CellValueNeeded, AddressOf Grid_CellValueNeeded
            AddHandler Grid.CellValuePushed, AddressOf Grid_CellValuePushed
            AddHandler Grid.CellFormatting, AddressOf Grid_CellFormatting
            AddHandler Grid.CellValueChanged, AddressOf Grid_CellValueChanged
            AddHandler Grid.CurrentCellDirtyStateChanged, AddressOf Grid_DirtyStateChanged
            AddHandler Grid.CellContentClick, AddressOf Grid_CellContentClick
            AddHandler Grid.CellMouseClick, AddressOf Grid_CellMouseClick
            AddHandler Grid.CellMouseDoubleClick, AddressOf Grid_CellMouseDoubleClick
            AddHandler Grid.EditingControlShowing, AddressOf Grid_EditingControlShowing
            AddHandler Grid.SelectionChanged, AddressOf Grid_SelectionChanged
            AddHandler Grid.DataError, Sub(s, e) e.ThrowException = False
            AddHandler Grid.CellBeginEdit, Sub(s, e) RaiseEvent EditModeOn(Me, EventArgs.Empty)
            AddHandler Grid.CellEndEdit, Sub(s, e) RaiseEvent EditModeOff(Me, EventArgs.Empty)
            AddHandler Grid.KeyUp, Sub(s, e) OnKeyUp(e)
            AddHandler Grid.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler Grid.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler Grid.GotFocus, Sub(s, e) LastFocused = Me
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            intInit += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If intInit > 0 Then intInit -= 1
            If intInit = 0 Then Render()
        End Sub

        Public Property ActiveSheetIndex As Integer
            Get
                Return intActive
            End Get
            Set(v As Integer)
                intActive = v
                Render()
            End Set
        End Property

        Public Property ActiveSheet As SheetView
            Get
                If intActive < 0 OrElse intActive >= Sheets.Count Then Return Nothing
                Return Sheets(intActive)
            End Get
            Set(v As SheetView)
                ActiveSheetIndex = Sheets.IndexOf(v)
            End Set
        End Property

        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
            Get
                Return enH
            End Get
            Set(v As ScrollBarPolicy)
                enH = v : SetScrollBars()
            End Set
        End Property

        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
            Get
                Return enV
            End Get
            Set(v As ScrollBarPolicy)
                enV = v : SetScrollBars()
            End Set
        End Property

        Private Sub SetScrollBars()
            Dim h As Boolean = enH <> ScrollBarPolicy.Never, v As Boolean = enV <> ScrollBarPolicy.Never
            Grid.ScrollBars = If(h AndAlso v, ScrollBars.Both, If(h, ScrollBars.Horizontal, If(v, ScrollBars.Vertical, ScrollBars.None)))
        End Sub

        ''' <summary>True while a cell is being edited; setting False ends the edit.</summary>
        Public Property EditMode As Boolean
            Get
                Return Grid.IsCurrentCellInEditMode
            End Get
            Set(v As Boolean)
                If v Then Grid.BeginEdit(True) Else Grid.EndEdit()
            End Set
        End Property

        Public Sub Reset()
            Sheets.Clear()
            Sheets.Add(New SheetView)
        End Sub

#Region "Showing the sheet"
        Friend Sub SheetsChanged()
            If intActive < 0 AndAlso Sheets.Count > 0 Then intActive = 0
            If intActive >= Sheets.Count Then intActive = Sheets.Count - 1
            Render()
        End Sub

        Friend Sub SheetStructureChanged(ByVal s As SheetView)
            If s Is ActiveSheet Then Render()
        End Sub

        Friend Sub SheetCellChanged(ByVal s As SheetView, ByVal r As Integer, ByVal c As Integer)
            If s IsNot ActiveSheet OrElse intInit > 0 Then Exit Sub
            If s IsNot objShown OrElse r >= Grid.RowCount OrElse c >= Grid.ColumnCount Then Render() : Exit Sub
            blnFilling = True
            Try
                FitCell(s, r, c)
            Finally
                blnFilling = False
            End Try
            Grid.InvalidateCell(c, r)
        End Sub

        Friend Sub SheetActiveCellChanged(ByVal s As SheetView)
            If s IsNot ActiveSheet OrElse intInit > 0 Then Exit Sub
            If s.ActiveRowIndex < Grid.RowCount AndAlso s.ActiveColumnIndex < Grid.ColumnCount AndAlso Grid.Columns(s.ActiveColumnIndex).Visible AndAlso Grid.Rows(s.ActiveRowIndex).Visible Then
                blnFilling = True
                Try
                    Grid.CurrentCell = Grid(s.ActiveColumnIndex, s.ActiveRowIndex)
                Finally
                    blnFilling = False
                End Try
            End If
        End Sub

        ''' <summary>The grid cell class that shows a cell type.</summary>
        Private Shared Function CellClass(ByVal ct As ICellType) As Type
            If TypeOf ct Is CheckBoxCellType Then Return GetType(DataGridViewCheckBoxCell)
            If TypeOf ct Is ButtonCellType Then Return GetType(DataGridViewButtonCell)
            If TypeOf ct Is ComboBoxCellType Then Return GetType(DataGridViewComboBoxCell)
            Return GetType(DataGridViewTextBoxCell)
        End Function

        Private Shared Function MakeCell(ByVal ct As ICellType) As DataGridViewCell
            If TypeOf ct Is CheckBoxCellType Then Return New DataGridViewCheckBoxCell
            If TypeOf ct Is ButtonCellType Then Return New DataGridViewButtonCell
            If TypeOf ct Is ComboBoxCellType Then
                Dim cb As New DataGridViewComboBoxCell With {.FlatStyle = FlatStyle.Flat, .DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton}
                cb.Items.AddRange(DirectCast(ct, ComboBoxCellType).Items.Where(Function(x) x IsNot Nothing).Distinct().Cast(Of Object)().ToArray())
                Return cb
            End If
            Return New DataGridViewTextBoxCell
        End Function

        ''' <summary>Gives the grid cell the class, list, lock and note of the sheet's cell; its value
        ''' and looks are read when it is drawn.</summary>
        Private Sub FitCell(ByVal s As SheetView, ByVal r As Integer, ByVal c As Integer)
            Dim gc As DataGridViewCell = Grid.Rows(r).Cells(c)
            Dim ct As ICellType = s.GetCellType(r, c)
            If gc.GetType() IsNot CellClass(ct) Then
                gc = MakeCell(ct)
                Grid.Rows(r).Cells(c) = gc
            ElseIf TypeOf gc Is DataGridViewComboBoxCell Then
                Dim cb As DataGridViewComboBoxCell = DirectCast(gc, DataGridViewComboBoxCell)
                Dim items As String() = DirectCast(ct, ComboBoxCellType).Items
                If cb.Items.Count <> items.Distinct().Count() Then
                    cb.Items.Clear()
                    cb.Items.AddRange(items.Where(Function(x) x IsNot Nothing).Distinct().Cast(Of Object)().ToArray())
                End If
            End If
            If TypeOf gc Is DataGridViewComboBoxCell Then
                Dim t As String = s.GetText(r, c)
                If t <> "" AndAlso Not DirectCast(gc, DataGridViewComboBoxCell).Items.Contains(t) Then DirectCast(gc, DataGridViewComboBoxCell).Items.Add(t)
            End If
            Dim blnRO As Boolean = (s.IsReadOnly(r, c) AndAlso Not TypeOf gc Is DataGridViewButtonCell) OrElse TypeOf ct Is ColorPickerCellType
            If gc.ReadOnly <> blnRO Then gc.ReadOnly = blnRO
            Dim d As CellData = s.GetData(r, c, False)
            Dim strNote As String = If(d Is Nothing, "", d.Note)
            If gc.ToolTipText <> strNote Then gc.ToolTipText = strNote
        End Sub

        Private Sub Grid_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            Dim s As SheetView = ActiveSheet
            If s Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.RowIndex >= s.RowCount OrElse e.ColumnIndex >= s.ColumnCount Then Exit Sub
            Dim r As Integer = e.RowIndex, c As Integer = e.ColumnIndex
            Dim gc As DataGridViewCell = Grid.Rows(r).Cells(c)
            If TypeOf gc Is DataGridViewCheckBoxCell Then
                e.Value = CheckBoxCellType.IsTrue(s.GetValue(r, c))
            ElseIf TypeOf gc Is DataGridViewButtonCell Then
                Dim t As String = s.GetText(r, c)
                Dim bt = TryCast(s.GetCellType(r, c), ButtonCellType)
                e.Value = If(t = "" AndAlso bt IsNot Nothing, bt.Text, t)
            ElseIf TypeOf gc Is DataGridViewComboBoxCell Then
                Dim t As String = s.GetText(r, c)
                e.Value = If(t = "", Nothing, t)
            Else
                e.Value = s.GetText(r, c)
            End If
        End Sub

        ''' <summary>The user's edit goes to the sheet; CellValueChanged then raises the spread's events.</summary>
        Private Sub Grid_CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            Dim s As SheetView = ActiveSheet
            If blnFilling OrElse s Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            blnFilling = True
            Try
                If TypeOf Grid(e.ColumnIndex, e.RowIndex) Is DataGridViewCheckBoxCell Then
                    s.SetValue(e.RowIndex, e.ColumnIndex, CheckBoxCellType.IsTrue(e.Value))
                Else
                    s.SetText(e.RowIndex, e.ColumnIndex, Convert.ToString(e.Value))
                End If
            Finally
                blnFilling = False
            End Try
        End Sub

        ''' <summary>The cell's colours, font and alignment from the sheet (cell, row, column, lock, default).</summary>
        Private Sub Grid_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
            Dim s As SheetView = ActiveSheet
            If s Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.RowIndex >= s.RowCount OrElse e.ColumnIndex >= s.ColumnCount Then Exit Sub
            Dim r As Integer = e.RowIndex, c As Integer = e.ColumnIndex
            Dim ct As ICellType = s.GetCellType(r, c)
            Dim d As CellData = s.GetData(r, c, False)
            Dim bc As Color = If(d IsNot Nothing AndAlso Not d.BackColor.IsEmpty, d.BackColor, If(Not s.RowList(r).BackColor.IsEmpty, s.RowList(r).BackColor, s.Columns(c).BackColor))
            If bc.IsEmpty AndAlso Grid.Rows(r).Cells(c).ReadOnly AndAlso Not s.LockBackColor.IsEmpty Then bc = s.LockBackColor
            If bc.IsEmpty Then bc = s.DefaultStyle.BackColor
            Dim v As Object = If(d Is Nothing, Nothing, d.Value)
            If TypeOf ct Is ColorPickerCellType AndAlso TypeOf v Is Color Then bc = DirectCast(v, Color)
            If Not bc.IsEmpty Then e.CellStyle.BackColor = bc
            Dim fc As Color = If(d IsNot Nothing AndAlso Not d.ForeColor.IsEmpty, d.ForeColor, s.Columns(c).ForeColor)
            If Not fc.IsEmpty Then e.CellStyle.ForeColor = fc
            If d IsNot Nothing AndAlso d.Font IsNot Nothing Then e.CellStyle.Font = d.Font
            Select Case If(d IsNot Nothing AndAlso d.HorizontalAlignment.HasValue, d.HorizontalAlignment.Value, s.Columns(c).HorizontalAlignment)
                Case CellHorizontalAlignment.Right : e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case CellHorizontalAlignment.Center : e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case CellHorizontalAlignment.Left : e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End Select
        End Sub

        ''' <summary>Brings the grid in line with the active sheet: columns and rows are rebuilt only
        ''' when the sheet, its column count or a column's cell class changed; otherwise headers,
        ''' widths, row count, heights and the cells that differ from their column are updated, and
        ''' the grid is redrawn from the sheet.</summary>
        Public Sub Render()
            If intInit > 0 Then Exit Sub
            Dim s As SheetView = ActiveSheet
            blnFilling = True
            Grid.SuspendLayout()
            Try
                Dim blnRebuild As Boolean = s Is Nothing OrElse s IsNot objShown OrElse Grid.ColumnCount <> s.ColumnCount
                If Not blnRebuild Then
                    For c As Integer = 0 To s.ColumnCount - 1
                        If Grid.Columns(c).CellTemplate.GetType() IsNot CellClass(s.Columns(c).CellType) Then blnRebuild = True : Exit For
                    Next
                End If
                objShown = s
                If blnRebuild Then
                    Grid.Rows.Clear()
                    Grid.Columns.Clear()
                    If s Is Nothing Then Exit Sub
                    For c As Integer = 0 To s.ColumnCount - 1
                        Grid.Columns.Add(New DataGridViewColumn(MakeCell(s.Columns(c).CellType)) With {.SortMode = DataGridViewColumnSortMode.Programmatic})
                    Next
                End If
                For c As Integer = 0 To s.ColumnCount - 1
                    Dim col As DataGridViewColumn = Grid.Columns(c)
                    Dim strHeader As String = s.HeaderText(c)
                    If col.HeaderText <> strHeader Then col.HeaderText = strHeader
                    Dim intWidth As Integer = Math.Max(5, s.Columns(c).intWidth)
                    If col.Width <> intWidth Then col.Width = intWidth
                    If col.Visible <> s.Columns(c).blnVisible Then col.Visible = s.Columns(c).blnVisible
                Next
                Grid.ColumnHeadersVisible = s.ColumnHeader.Visible
                Grid.RowHeadersVisible = s.RowHeader.Visible
                Grid.SelectionMode = If(s.OperationMode = OperationMode.RowMode OrElse s.OperationMode = OperationMode.SingleSelect OrElse s.OperationMode = OperationMode.MultiSelect OrElse s.OperationMode = OperationMode.ExtendedSelect,
                                        DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
                Grid.MultiSelect = s.OperationMode <> OperationMode.SingleSelect AndAlso s.OperationMode <> OperationMode.RowMode
                If s.ColumnCount = 0 Then Exit Sub
                ' (fewer rows: cleared and added anew, far quicker than removing rows one by one)
                If Grid.RowCount > s.RowCount Then Grid.Rows.Clear()
                Dim intFrom As Integer = Grid.RowCount
                If Grid.RowCount < s.RowCount Then Grid.Rows.Add(s.RowCount - Grid.RowCount)
                For r As Integer = 0 To s.RowCount - 1
                    Dim gr As DataGridViewRow = Grid.Rows(r)
                    If r >= intFrom Then gr.HeaderCell.Value = CStr(r + 1)
                    Dim intHeight As Integer = Math.Max(5, s.RowList(r).Height)
                    If gr.Height <> intHeight Then gr.Height = intHeight
                    If gr.Visible <> s.RowList(r).Visible Then gr.Visible = s.RowList(r).Visible
                    For c As Integer = 0 To s.ColumnCount - 1
                        FitCell(s, r, c)
                    Next
                Next
                SheetActiveCellChanged(s)
            Finally
                Grid.ResumeLayout()
                Grid.Invalidate()
                blnFilling = False
            End Try
        End Sub
#End Region

#Region "The user's actions"
        Private Sub Grid_DirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs)
            If TypeOf Grid.CurrentCell Is DataGridViewCheckBoxCell AndAlso Grid.IsCurrentCellDirty Then Grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Private Sub Grid_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If blnFilling OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim s As SheetView = ActiveSheet
            If s Is Nothing Then Exit Sub
            Dim gc As DataGridViewCell = Grid(e.ColumnIndex, e.RowIndex)
            If TypeOf gc Is DataGridViewCheckBoxCell Then
                RaiseEvent ButtonClicked(Me, New EditorNotifyEventArgs(s, Nothing, e.RowIndex, e.ColumnIndex))
            End If
            RaiseEvent Change(Me, New ChangeEventArgs(s, e.RowIndex, e.ColumnIndex))
        End Sub

        Private Sub Grid_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            If TypeOf Grid(e.ColumnIndex, e.RowIndex) Is DataGridViewButtonCell Then
                RaiseEvent ButtonClicked(Me, New EditorNotifyEventArgs(ActiveSheet, Nothing, e.RowIndex, e.ColumnIndex))
            End If
        End Sub

        Private Sub Grid_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If ActiveSheet Is Nothing Then Exit Sub
            Dim a As New CellClickEventArgs(ActiveSheet, e.RowIndex, e.ColumnIndex, e.X, e.Y, e.Button, e.RowIndex < 0, e.ColumnIndex < 0)
            RaiseEvent CellClick(Me, a)
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso Not a.Cancel AndAlso e.Button = MouseButtons.Left Then
                Dim cp = TryCast(ActiveSheet.GetCellType(e.RowIndex, e.ColumnIndex), ColorPickerCellType)
                If cp IsNot Nothing AndAlso Not (ActiveSheet.Protect AndAlso ActiveSheet.IsLocked(e.RowIndex, e.ColumnIndex)) Then
                    Using dlg As New ColorDialog With {.AllowFullOpen = cp.AllowFullOpen, .AnyColor = cp.AnyColor, .FullOpen = cp.FullOpen, .SolidColorOnly = cp.SolidColorOnly}
                        If cp.CustomColors IsNot Nothing Then dlg.CustomColors = cp.CustomColors
                        Dim v As Object = ActiveSheet.GetValue(e.RowIndex, e.ColumnIndex)
                        If TypeOf v Is Color Then dlg.Color = DirectCast(v, Color)
                        If dlg.ShowDialog(Me) = DialogResult.OK Then
                            ActiveSheet.SetValue(e.RowIndex, e.ColumnIndex, dlg.Color)
                            RaiseEvent Change(Me, New ChangeEventArgs(ActiveSheet, e.RowIndex, e.ColumnIndex))
                        End If
                    End Using
                End If
            End If
            If e.RowIndex < 0 AndAlso e.ColumnIndex >= 0 AndAlso Not a.Cancel AndAlso ActiveSheet.Columns(e.ColumnIndex).AllowAutoSort Then
                Dim col As DataGridViewColumn = Grid.Columns(e.ColumnIndex)
                Dim blnAsc As Boolean = col.HeaderCell.SortGlyphDirection <> SortOrder.Ascending
                ActiveSheet.SortRows(e.ColumnIndex, blnAsc, True)
                Grid.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = If(blnAsc, SortOrder.Ascending, SortOrder.Descending)
            End If
        End Sub

        Private Sub Grid_CellMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If ActiveSheet Is Nothing Then Exit Sub
            RaiseEvent CellDoubleClick(Me, New CellClickEventArgs(ActiveSheet, e.RowIndex, e.ColumnIndex, e.X, e.Y, e.Button, e.RowIndex < 0, e.ColumnIndex < 0))
        End Sub

        Private Sub Grid_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim s As SheetView = ActiveSheet
            If s Is Nothing OrElse blnFilling Then Exit Sub
            If Grid.CurrentCell IsNot Nothing Then
                s.ActiveRowIndex = Grid.CurrentCell.RowIndex
                s.ActiveColumnIndex = Grid.CurrentCell.ColumnIndex
            End If
            s.Selections.Clear()
            ' Each run of selected rows becomes one block over the selected columns.
            Dim cells = Grid.SelectedCells.Cast(Of DataGridViewCell)().ToList()
            If cells.Count = 0 Then Exit Sub
            Dim c1 As Integer = cells.Min(Function(x) x.ColumnIndex), c2 As Integer = cells.Max(Function(x) x.ColumnIndex)
            If Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then c1 = 0 : c2 = s.ColumnCount - 1
            Dim rows = cells.Select(Function(x) x.RowIndex).Distinct().OrderBy(Function(x) x).ToList()
            Dim start As Integer = rows(0), prev As Integer = rows(0)
            For i As Integer = 1 To rows.Count
                If i = rows.Count OrElse rows(i) <> prev + 1 Then
                    s.Selections.Add(New CellRange(start, c1, prev - start + 1, c2 - c1 + 1))
                    If i < rows.Count Then start = rows(i)
                End If
                If i < rows.Count Then prev = rows(i)
            Next
        End Sub

        Private Sub Grid_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
            Dim r As Integer = Grid.CurrentCell.RowIndex, c As Integer = Grid.CurrentCell.ColumnIndex
            Dim ctl As Control = e.Control
            If TypeOf ctl Is ComboBox Then
                Dim cb As ComboBox = DirectCast(ctl, ComboBox)
                Dim ct = TryCast(ActiveSheet.GetCellType(r, c), ComboBoxCellType)
                cb.DropDownStyle = If(ct IsNot Nothing AndAlso ct.Editable, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
                RemoveHandler cb.DropDownClosed, AddressOf Combo_DropDownClosed
                AddHandler cb.DropDownClosed, AddressOf Combo_DropDownClosed
                RemoveHandler cb.SelectionChangeCommitted, AddressOf Combo_SelChange
                AddHandler cb.SelectionChangeCommitted, AddressOf Combo_SelChange
            ElseIf TypeOf ctl Is TextBox Then
                Dim ct = TryCast(ActiveSheet.GetCellType(r, c), TextCellType)
                If ct IsNot Nothing Then DirectCast(ctl, TextBox).MaxLength = ct.MaxLength : DirectCast(ctl, TextBox).Multiline = ct.Multiline
                RemoveHandler ctl.TextChanged, AddressOf Editor_TextChanged
                AddHandler ctl.TextChanged, AddressOf Editor_TextChanged
            End If
            RemoveHandler ctl.KeyUp, AddressOf Editor_KeyUp
            AddHandler ctl.KeyUp, AddressOf Editor_KeyUp
            RemoveHandler ctl.KeyPress, AddressOf Editor_KeyPress
            AddHandler ctl.KeyPress, AddressOf Editor_KeyPress
        End Sub

        Private Sub Editor_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
            OnKeyUp(e)
        End Sub

        Private Sub Editor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            OnKeyPress(e)
        End Sub

        Private Sub Combo_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)
            If Grid.CurrentCell Is Nothing Then Exit Sub
            Grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
            RaiseEvent ComboCloseUp(Me, New EditorNotifyEventArgs(ActiveSheet, DirectCast(sender, Control), Grid.CurrentCell.RowIndex, Grid.CurrentCell.ColumnIndex))
        End Sub

        Private Sub Combo_SelChange(ByVal sender As Object, ByVal e As EventArgs)
            If Grid.CurrentCell Is Nothing Then Exit Sub
            RaiseEvent ComboSelChange(Me, New EditorNotifyEventArgs(ActiveSheet, DirectCast(sender, Control), Grid.CurrentCell.RowIndex, Grid.CurrentCell.ColumnIndex))
        End Sub

        Private Sub Editor_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Grid.CurrentCell Is Nothing OrElse Not Grid.IsCurrentCellInEditMode Then Exit Sub
            RaiseEvent EditChange(Me, New EditorNotifyEventArgs(ActiveSheet, DirectCast(sender, Control), Grid.CurrentCell.RowIndex, Grid.CurrentCell.ColumnIndex))
        End Sub
#End Region

#Region "Search, files and printing"
        ''' <summary>Looks for text in a sheet from a cell on, row by row; the found cell or -1, -1.</summary>
        Public Sub Search(ByVal intSheet As Integer, ByVal strText As String, ByVal blnMatchCase As Boolean, ByVal blnExactMatch As Boolean,
                          ByVal blnUseWildcards As Boolean, ByVal blnSearchNotes As Boolean, ByVal intStartRow As Integer, ByVal intStartColumn As Integer,
                          ByRef intFoundRow As Integer, ByRef intFoundColumn As Integer)
            intFoundRow = -1 : intFoundColumn = -1
            Dim s As SheetView = Sheets(intSheet)
            Dim cmp As StringComparison = If(blnMatchCase, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase)
            For r As Integer = intStartRow To s.RowCount - 1
                For c As Integer = If(r = intStartRow, intStartColumn, 0) To s.ColumnCount - 1
                    Dim t As String = s.GetText(r, c)
                    Dim blnHit As Boolean
                    If blnUseWildcards Then
                        blnHit = If(blnMatchCase, t Like strText, t.ToLower() Like strText.ToLower())
                    ElseIf blnExactMatch Then
                        blnHit = String.Equals(t, strText, cmp)
                    Else
                        blnHit = t.IndexOf(strText, cmp) >= 0
                    End If
                    If blnHit Then intFoundRow = r : intFoundColumn = c : Exit Sub
                Next
            Next
        End Sub

        ''' <summary>Saves every sheet to an Excel workbook (.xlsx with UseOOXMLFormat, else .xls).</summary>
        Public Function SaveExcel(ByVal strFile As String, ByVal enFlags As FarPoint.Excel.ExcelSaveFlags) As Boolean
            Return ExcelWriter.Save(Me, strFile, enFlags)
        End Function

        Public Function SaveExcel(ByVal strFile As String) As Boolean
            Return SaveExcel(strFile, FarPoint.Excel.ExcelSaveFlags.NoFlagsSet)
        End Function

        ''' <summary>Saves the spread as XML: each sheet's size, headers and cell values (and, unless
        ''' blnDataOnly, types and notes).</summary>
        Public Sub Save(ByVal strFile As String, ByVal blnDataOnly As Boolean)
            Using w As Xml.XmlWriter = Xml.XmlWriter.Create(strFile, New Xml.XmlWriterSettings With {.Indent = True})
                w.WriteStartElement("Spread")
                For Each s As SheetView In Sheets
                    w.WriteStartElement("Sheet")
                    w.WriteAttributeString("Name", s.SheetName)
                    w.WriteAttributeString("Rows", s.RowCount.ToString())
                    w.WriteAttributeString("Columns", s.ColumnCount.ToString())
                    For c As Integer = 0 To s.ColumnCount - 1
                        w.WriteStartElement("Column")
                        w.WriteAttributeString("Index", c.ToString())
                        w.WriteAttributeString("Header", s.HeaderText(c))
                        If Not blnDataOnly Then w.WriteAttributeString("Width", s.Columns(c).intWidth.ToString())
                        w.WriteEndElement()
                    Next
                    For r As Integer = 0 To s.RowCount - 1
                        For Each kv In s.RowList(r).Cells
                            If kv.Value.IsEmpty() AndAlso (blnDataOnly OrElse kv.Value.Note = "") Then Continue For
                            w.WriteStartElement("Cell")
                            w.WriteAttributeString("Row", r.ToString())
                            w.WriteAttributeString("Column", kv.Key.ToString())
                            If Not blnDataOnly Then
                                If kv.Value.CellType IsNot Nothing Then w.WriteAttributeString("Type", kv.Value.CellType.GetType().Name)
                                If kv.Value.Note <> "" Then w.WriteAttributeString("Note", kv.Value.Note)
                            End If
                            w.WriteString(s.GetText(r, kv.Key))
                            w.WriteEndElement()
                        Next
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
            End Using
        End Sub

        ''' <summary>Prints a sheet: to a PDF file when its PrintInfo asks for one, else to the
        ''' default printer.</summary>
        Public Sub PrintSheet(ByVal intSheet As Integer)
            Dim s As SheetView = Sheets(If(intSheet < 0, Math.Max(0, intActive), intSheet))
            If s.PrintInfo.PrintToPdf Then
                PdfWriter.Save(s, s.PrintInfo.PdfFileName)
                Exit Sub
            End If
            Using doc As New Printing.PrintDocument
                doc.DocumentName = If(s.PrintInfo.JobName <> "", s.PrintInfo.JobName, s.SheetName)
                Dim r As Integer = 0
                AddHandler doc.PrintPage, Sub(o, e)
                                              Dim y As Single = e.MarginBounds.Top
                                              Dim f As Font = Font
                                              While r < s.NonEmptyRowCount AndAlso y + f.Height < e.MarginBounds.Bottom
                                                  Dim line As String = String.Join("    ", Enumerable.Range(0, s.ColumnCount).Where(Function(c) s.Columns(c).Visible).Select(Function(c) s.GetText(r, c)))
                                                  e.Graphics.DrawString(line, f, Brushes.Black, e.MarginBounds.Left, y)
                                                  y += f.Height : r += 1
                                              End While
                                              e.HasMorePages = r < s.NonEmptyRowCount
                                          End Sub
                If s.PrintInfo.ShowPrintDialog Then
                    Using dlg As New PrintDialog With {.Document = doc}
                        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                    End Using
                End If
                doc.Print()
            End Using
        End Sub
#End Region

    End Class

End Namespace
