' Stand-in for FarPoint Spread's sheet model (FarPoint.Win.Spread.SheetView, Cell, Column, Row,
' Model.CellRange): the cells' values, types, notes, locks and looks of one sheet, with
' reading, writing, sorting, selecting and saving as text or HTML.
Imports System.ComponentModel
Imports System.IO
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Namespace FarPoint.Win
    ''' <summary>A cell or column border (kept for exports).</summary>
    Public Class LineBorder
        Public ReadOnly Property Color As Color
        Public ReadOnly Property Thickness As Integer
        Public Sub New(ByVal c As Color, Optional ByVal intThickness As Integer = 1)
            Color = c
            Thickness = intThickness
        End Sub
    End Class
End Namespace

Namespace FarPoint.Win.Spread.Model
    ''' <summary>A block of cells: first row and column and the numbers of rows and columns
    ''' (-1 for a whole row or column).</summary>
    Public Class CellRange
        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer
        Public ReadOnly RowCount As Integer
        Public ReadOnly ColumnCount As Integer
        Public Sub New(ByVal r As Integer, ByVal c As Integer, ByVal rc As Integer, ByVal cc As Integer)
            Row = r : Column = c : RowCount = rc : ColumnCount = cc
        End Sub
    End Class

    Public Class SpanModel
        Friend ReadOnly Spans As New List(Of CellRange)
        Public Sub Add(ByVal r As Integer, ByVal c As Integer, ByVal rc As Integer, ByVal cc As Integer)
            Spans.RemoveAll(Function(s) s.Row = r AndAlso s.Column = c)
            Spans.Add(New CellRange(r, c, rc, cc))
        End Sub
        Public Sub Clear()
            Spans.Clear()
        End Sub
    End Class

    Public Class SheetModels
        Public ReadOnly Property Span As New SpanModel
    End Class
End Namespace

Namespace FarPoint.Win.Spread

    ''' <summary>Stored settings of one cell.</summary>
    Friend Class CellData
        Public Value As Object
        Public Tag As Object
        Public Locked As Nullable(Of Boolean)
        Public CellType As ICellType
        Public Note As String = ""
        Public NoteStyle As NoteStyle
        Public BackColor As Color = Color.Empty
        Public ForeColor As Color = Color.Empty
        Public Font As Font
        Public HorizontalAlignment As Nullable(Of CellHorizontalAlignment)
        Public Function IsEmpty() As Boolean
            Return Value Is Nothing OrElse IsDBNull(Value) OrElse Convert.ToString(Value) = ""
        End Function
    End Class

    Friend Class RowData
        Public ReadOnly Cells As New Dictionary(Of Integer, CellData)
        Public Height As Integer = 20
        Public Visible As Boolean = True
        Public Locked As Nullable(Of Boolean)
        Public BackColor As Color = Color.Empty
        Public Tag As Object
    End Class

    ''' <summary>A cell, or a block of cells when got with four indexes; setting a property sets it
    ''' on every cell of the block.</summary>
    Public Class Cell
        Private ReadOnly sh As SheetView
        Private ReadOnly r1, c1, r2, c2 As Integer

        Friend Sub New(ByVal s As SheetView, ByVal r As Integer, ByVal c As Integer, ByVal rEnd As Integer, ByVal cEnd As Integer)
            sh = s : r1 = r : c1 = c : r2 = rEnd : c2 = cEnd
        End Sub

        Private ReadOnly Property First As CellData
            Get
                Return sh.GetData(r1, c1, False)
            End Get
        End Property

        Private Sub ForAll(ByVal act As Action(Of CellData))
            For r As Integer = r1 To r2
                For c As Integer = c1 To c2
                    act(sh.GetData(r, c, True))
                    sh.CellChanged(r, c)
                Next
            Next
        End Sub

        Public Property Value As Object
            Get
                Return sh.GetValue(r1, c1)
            End Get
            Set(v As Object)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        sh.SetValue(r, c, v)
                    Next
                Next
            End Set
        End Property

        Public Property Text As String
            Get
                Return sh.GetText(r1, c1)
            End Get
            Set(v As String)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        sh.SetText(r, c, v)
                    Next
                Next
            End Set
        End Property

        Public Property Tag As Object
            Get
                Return If(First Is Nothing, Nothing, First.Tag)
            End Get
            Set(v As Object)
                ForAll(Sub(d) d.Tag = v)
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return sh.IsLocked(r1, c1)
            End Get
            Set(v As Boolean)
                ForAll(Sub(d) d.Locked = v)
            End Set
        End Property

        Public Property CellType As ICellType
            Get
                Return sh.GetCellType(r1, c1)
            End Get
            Set(v As ICellType)
                ForAll(Sub(d) d.CellType = v)
                sh.StructureChanged()
            End Set
        End Property

        Public Property Note As String
            Get
                Return If(First Is Nothing, "", First.Note)
            End Get
            Set(v As String)
                ForAll(Sub(d) d.Note = If(v, ""))
            End Set
        End Property

        Public Property NoteStyle As NoteStyle
            Get
                Return If(First Is Nothing, NoteStyle.Hidden, First.NoteStyle)
            End Get
            Set(v As NoteStyle)
                ForAll(Sub(d) d.NoteStyle = v)
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return If(First Is Nothing, Color.Empty, First.BackColor)
            End Get
            Set(v As Color)
                ForAll(Sub(d) d.BackColor = v)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return If(First Is Nothing, Color.Empty, First.ForeColor)
            End Get
            Set(v As Color)
                ForAll(Sub(d) d.ForeColor = v)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return If(First Is Nothing, Nothing, First.Font)
            End Get
            Set(v As Font)
                ForAll(Sub(d) d.Font = v)
            End Set
        End Property

        Public Property HorizontalAlignment As CellHorizontalAlignment
            Get
                Dim d As CellData = First
                Return If(d IsNot Nothing AndAlso d.HorizontalAlignment.HasValue, d.HorizontalAlignment.Value, sh.Columns(c1).HorizontalAlignment)
            End Get
            Set(v As CellHorizontalAlignment)
                ForAll(Sub(d) d.HorizontalAlignment = v)
            End Set
        End Property
    End Class

    Public Class Cells
        Private ReadOnly sh As SheetView
        Friend Sub New(ByVal s As SheetView)
            sh = s
        End Sub
        Default Public ReadOnly Property Item(ByVal r As Integer, ByVal c As Integer) As Cell
            Get
                Return New Cell(sh, r, c, r, c)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal r As Integer, ByVal c As Integer, ByVal rEnd As Integer, ByVal cEnd As Integer) As Cell
            Get
                Return New Cell(sh, r, c, rEnd, cEnd)
            End Get
        End Property
        Public Function [Get](ByVal r As Integer, ByVal c As Integer) As Cell
            Return Item(r, c)
        End Function
    End Class

    Public Class Column
        Private ReadOnly sh As SheetView
        Friend intWidth As Integer = 62
        Friend objCellType As ICellType
        Friend blnVisible As Boolean = True
        Public Property Locked As Nullable(Of Boolean)
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property AllowAutoSort As Boolean
        Public Property Label As String = ""
        Public Property Tag As Object
        Public Property Font As Font
        Public Property Border As FarPoint.Win.LineBorder
        Public Property Resizable As Boolean = True
        Public Property TabStop As Boolean = True
        Public Property TextIndent As Integer
        Public Property VerticalAlignment As CellVerticalAlignment
        Friend Sub New(ByVal s As SheetView)
            sh = s
        End Sub
        Public Property Width As Single
            Get
                Return intWidth
            End Get
            Set(v As Single)
                intWidth = CInt(v)
                sh.StructureChanged()
            End Set
        End Property
        Public Property CellType As ICellType
            Get
                Return objCellType
            End Get
            Set(v As ICellType)
                objCellType = v
                sh.StructureChanged()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return blnVisible
            End Get
            Set(v As Boolean)
                blnVisible = v
                sh.StructureChanged()
            End Set
        End Property
    End Class

    Public Class Columns
        Private ReadOnly sh As SheetView
        Friend ReadOnly lst As New List(Of Column)
        Friend Sub New(ByVal s As SheetView)
            sh = s
        End Sub
        Default Public ReadOnly Property Item(ByVal i As Integer) As Column
            Get
                Return lst(i)
            End Get
        End Property
        Public Function [Get](ByVal i As Integer) As Column
            Return lst(i)
        End Function
        Public Property Count As Integer
            Get
                Return lst.Count
            End Get
            Set(v As Integer)
                sh.ColumnCount = v
            End Set
        End Property
    End Class

    Public Class Row
        Private ReadOnly sh As SheetView
        Private ReadOnly idx As Integer
        Friend Sub New(ByVal s As SheetView, ByVal i As Integer)
            sh = s : idx = i
        End Sub
        Public Property Height As Single
            Get
                Return sh.RowList(idx).Height
            End Get
            Set(v As Single)
                sh.RowList(idx).Height = CInt(v) : sh.StructureChanged()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return sh.RowList(idx).Visible
            End Get
            Set(v As Boolean)
                sh.RowList(idx).Visible = v : sh.StructureChanged()
            End Set
        End Property
        Public Property Locked As Boolean
            Get
                Return sh.RowList(idx).Locked.GetValueOrDefault()
            End Get
            Set(v As Boolean)
                sh.RowList(idx).Locked = v : sh.StructureChanged()
            End Set
        End Property
        Public Property BackColor As Color
            Get
                Return sh.RowList(idx).BackColor
            End Get
            Set(v As Color)
                sh.RowList(idx).BackColor = v : sh.StructureChanged()
            End Set
        End Property
        Public Property Tag As Object
            Get
                Return sh.RowList(idx).Tag
            End Get
            Set(v As Object)
                sh.RowList(idx).Tag = v
            End Set
        End Property
    End Class

    Public Class Rows
        Private ReadOnly sh As SheetView
        Friend Sub New(ByVal s As SheetView)
            sh = s
        End Sub
        Default Public ReadOnly Property Item(ByVal i As Integer) As Row
            Get
                If i < 0 OrElse i >= sh.RowCount Then Throw New ArgumentOutOfRangeException("index")
                Return New Row(sh, i)
            End Get
        End Property
        Public Function [Get](ByVal i As Integer) As Row
            Return Item(i)
        End Function
        Public Property Count As Integer
            Get
                Return sh.RowCount
            End Get
            Set(v As Integer)
                sh.RowCount = v
            End Set
        End Property
        Public Sub Remove(ByVal i As Integer, ByVal n As Integer)
            sh.RemoveRows(i, n)
        End Sub
        Public Sub Add(ByVal i As Integer, ByVal n As Integer)
            sh.AddRows(i, n)
        End Sub
    End Class

    ''' <summary>Column or row header: its own cells (captions) and visibility.</summary>
    Public Class SheetHeader
        Private ReadOnly sh As SheetView
        Friend ReadOnly Captions As New Dictionary(Of Integer, String)
        Private blnVisible As Boolean = True
        Friend Sub New(ByVal s As SheetView)
            sh = s
        End Sub
        Public Property Visible As Boolean
            Get
                Return blnVisible
            End Get
            Set(v As Boolean)
                blnVisible = v : sh.StructureChanged()
            End Set
        End Property
        Public ReadOnly Property Cells As HeaderCells
            Get
                Return New HeaderCells(Me, sh)
            End Get
        End Property
        Public Property RowCount As Integer = 1
        Public Property ColumnCount As Integer = 1
    End Class

    Public Class HeaderCells
        Private ReadOnly h As SheetHeader
        Private ReadOnly sh As SheetView
        Friend Sub New(ByVal hd As SheetHeader, ByVal s As SheetView)
            h = hd : sh = s
        End Sub
        Default Public ReadOnly Property Item(ByVal r As Integer, ByVal c As Integer) As HeaderCell
            Get
                Return New HeaderCell(h, sh, c)
            End Get
        End Property
        Public Function [Get](ByVal r As Integer, ByVal c As Integer) As HeaderCell
            Return Item(r, c)
        End Function
    End Class

    Public Class HeaderCell
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property Font As Font
        Private ReadOnly h As SheetHeader
        Private ReadOnly sh As SheetView
        Private ReadOnly idx As Integer
        Friend Sub New(ByVal hd As SheetHeader, ByVal s As SheetView, ByVal i As Integer)
            h = hd : sh = s : idx = i
        End Sub
        Public Property Text As String
            Get
                Dim s As String = Nothing
                If h.Captions.TryGetValue(idx, s) Then Return s
                Return ""
            End Get
            Set(v As String)
                h.Captions(idx) = v : sh.StructureChanged()
            End Set
        End Property
        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(v As Object)
                Text = Convert.ToString(v)
            End Set
        End Property
    End Class

    Public Class StyleInfo
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property NoteIndicatorColor As Color = Color.Red
    End Class

    ''' <summary>Print settings of a sheet; PrintToPdf with PdfFileName makes PrintSheet write a PDF.</summary>
    Public Class PrintInfo
        Public Property PrintToPdf As Boolean
        Public Property PdfWriteMode As PdfWriteMode
        Public Property PdfWriteTo As PdfWriteTo
        Public Property PdfFileName As String = ""
        Public Property ShowPrintDialog As Boolean
        Public Property Header As String = ""
        Public Property Footer As String = ""
        Public Property Orientation As Integer
        Public Property JobName As String = ""
        Public Property Printer As String = ""
    End Class

    ''' <summary>One sheet of a spread.</summary>
    <DesignTimeVisible(False)>
    Public Class SheetView
        Inherits Component
        Implements ISupportInitialize

        Friend ReadOnly RowList As New List(Of RowData)
        Private intUpdate As Integer
        Friend Owner As FpSpread

        Public ReadOnly Property Cells As Cells
        Public ReadOnly Property Columns As Columns
        Public ReadOnly Property Rows As Rows
        Public ReadOnly Property ColumnHeader As SheetHeader
        Public ReadOnly Property RowHeader As SheetHeader
        Public ReadOnly Property Models As New SheetModels
        Public ReadOnly Property DefaultStyle As New StyleInfo
        Public ReadOnly Property ColumnFooterSheetCornerStyle As New StyleInfo
        Public Property PrintInfo As New PrintInfo
        Public Property SheetName As String = "Sheet1"
        Public Property ReferenceStyle As ReferenceStyle
        Public Property LockBackColor As Color = Color.Empty
        Public Property GrayAreaBackColor As Color = Color.Empty
        Public Property ActiveRowIndex As Integer
        Public Property ActiveColumnIndex As Integer
        Friend ReadOnly Selections As New List(Of CellRange)
        Private blnProtect As Boolean = True
        Private enOperationMode As OperationMode

        Public Sub New()
            Cells = New Cells(Me)
            Columns = New Columns(Me)
            Rows = New Rows(Me)
            ColumnHeader = New SheetHeader(Me)
            RowHeader = New SheetHeader(Me)
            Reset()
        End Sub

        ''' <summary>Back to an empty sheet of 100 rows and 26 columns.</summary>
        Public Sub Reset()
            intUpdate += 1
            RowList.Clear()
            Columns.lst.Clear()
            ColumnHeader.Captions.Clear()
            Models.Span.Clear()
            Selections.Clear()
            RowCount = 100
            ColumnCount = 26
            ActiveRowIndex = 0 : ActiveColumnIndex = 0
            intUpdate -= 1
            StructureChanged()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            intUpdate += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If intUpdate > 0 Then intUpdate -= 1
            StructureChanged()
        End Sub

        Friend Sub StructureChanged()
            If intUpdate = 0 AndAlso Owner IsNot Nothing Then Owner.SheetStructureChanged(Me)
        End Sub

        Friend Sub CellChanged(ByVal r As Integer, ByVal c As Integer)
            If intUpdate = 0 AndAlso Owner IsNot Nothing Then Owner.SheetCellChanged(Me, r, c)
        End Sub

        Public Property Protect As Boolean
            Get
                Return blnProtect
            End Get
            Set(v As Boolean)
                blnProtect = v : StructureChanged()
            End Set
        End Property

        Public Property OperationMode As OperationMode
            Get
                Return enOperationMode
            End Get
            Set(v As OperationMode)
                enOperationMode = v : StructureChanged()
            End Set
        End Property

        Public Property ColumnHeaderVisible As Boolean
            Get
                Return ColumnHeader.Visible
            End Get
            Set(v As Boolean)
                ColumnHeader.Visible = v
            End Set
        End Property

        Public Property RowHeaderVisible As Boolean
            Get
                Return RowHeader.Visible
            End Get
            Set(v As Boolean)
                RowHeader.Visible = v
            End Set
        End Property

        Public Property RowCount As Integer
            Get
                Return RowList.Count
            End Get
            Set(v As Integer)
                If v < 0 Then v = 0
                While RowList.Count < v
                    RowList.Add(New RowData)
                End While
                If RowList.Count > v Then RowList.RemoveRange(v, RowList.Count - v)
                StructureChanged()
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return Columns.lst.Count
            End Get
            Set(v As Integer)
                If v < 0 Then v = 0
                While Columns.lst.Count < v
                    Columns.lst.Add(New Column(Me))
                End While
                If Columns.lst.Count > v Then Columns.lst.RemoveRange(v, Columns.lst.Count - v)
                StructureChanged()
            End Set
        End Property

#Region "Cell data"
        Friend Function GetData(ByVal r As Integer, ByVal c As Integer, ByVal blnCreate As Boolean) As CellData
            If r < 0 OrElse c < 0 Then Throw New ArgumentOutOfRangeException("row/column")
            If r >= RowList.Count Then
                If Not blnCreate Then Return Nothing
                RowCount = r + 1
            End If
            If c >= Columns.lst.Count Then
                If Not blnCreate Then Return Nothing
                ColumnCount = c + 1
            End If
            Dim d As CellData = Nothing
            If Not RowList(r).Cells.TryGetValue(c, d) AndAlso blnCreate Then
                d = New CellData
                RowList(r).Cells.Add(c, d)
            End If
            Return d
        End Function

        Public Function GetCellType(ByVal r As Integer, ByVal c As Integer) As ICellType
            Dim d As CellData = GetData(r, c, False)
            If d IsNot Nothing AndAlso d.CellType IsNot Nothing Then Return d.CellType
            If c < Columns.lst.Count Then Return Columns.lst(c).objCellType
            Return Nothing
        End Function

        Friend Function IsLocked(ByVal r As Integer, ByVal c As Integer) As Boolean
            Dim d As CellData = GetData(r, c, False)
            If d IsNot Nothing AndAlso d.Locked.HasValue Then Return d.Locked.Value
            If r < RowList.Count AndAlso RowList(r).Locked.HasValue Then Return RowList(r).Locked.Value
            If c < Columns.lst.Count AndAlso Columns.lst(c).Locked.HasValue Then Return Columns.lst(c).Locked.Value
            Return False
        End Function

        ''' <summary>True when the user may not change the cell.</summary>
        Public Function IsReadOnly(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return enOperationMode = OperationMode.ReadOnly OrElse enOperationMode = OperationMode.RowMode OrElse
                enOperationMode = OperationMode.SingleSelect OrElse enOperationMode = OperationMode.MultiSelect OrElse
                enOperationMode = OperationMode.ExtendedSelect OrElse (blnProtect AndAlso IsLocked(r, c))
        End Function

        Public Function GetValue(ByVal r As Integer, ByVal c As Integer) As Object
            Dim d As CellData = GetData(r, c, False)
            Return If(d Is Nothing, Nothing, d.Value)
        End Function

        Public Sub SetValue(ByVal r As Integer, ByVal c As Integer, ByVal v As Object)
            GetData(r, c, True).Value = v
            CellChanged(r, c)
        End Sub

        ''' <summary>The value as the cell's type shows it.</summary>
        Public Function GetText(ByVal r As Integer, ByVal c As Integer) As String
            Dim v As Object = GetValue(r, c)
            Dim ct As ICellType = GetCellType(r, c)
            If ct Is Nothing OrElse TypeOf ct Is ButtonCellType OrElse TypeOf ct Is ComboBoxCellType Then
                Return If(v Is Nothing OrElse IsDBNull(v), "", Convert.ToString(v))
            End If
            Return ct.Format(v)
        End Function

        ''' <summary>Stores text as the cell's type reads it (a number, a date, a check state).</summary>
        Public Sub SetText(ByVal r As Integer, ByVal c As Integer, ByVal s As String)
            Dim ct As ICellType = GetCellType(r, c)
            SetValue(r, c, If(ct Is Nothing, s, ct.Parse(If(s, ""))))
        End Sub

        Public Sub SetFormula(ByVal r As Integer, ByVal c As Integer, ByVal s As String)
            SetText(r, c, s)
        End Sub

        Public Sub SetTag(ByVal r As Integer, ByVal c As Integer, ByVal v As Object)
            GetData(r, c, True).Tag = v
        End Sub

        Public Function GetTag(ByVal r As Integer, ByVal c As Integer) As Object
            Dim d As CellData = GetData(r, c, False)
            Return If(d Is Nothing, Nothing, d.Tag)
        End Function

        ''' <summary>Writes a one- or two-dimensional array from the given cell on.</summary>
        Public Sub SetArray(ByVal r As Integer, ByVal c As Integer, ByVal arr As Object)
            If arr Is Nothing Then Exit Sub
            Dim a As Array = DirectCast(arr, Array)
            intUpdate += 1
            Try
                If a.Rank = 1 Then
                    For i As Integer = 0 To a.GetLength(0) - 1
                        SetValue(r, c + i, a.GetValue(a.GetLowerBound(0) + i))
                    Next
                Else
                    For i As Integer = 0 To a.GetLength(0) - 1
                        For j As Integer = 0 To a.GetLength(1) - 1
                            SetValue(r + i, c + j, a.GetValue(a.GetLowerBound(0) + i, a.GetLowerBound(1) + j))
                        Next
                    Next
                End If
            Finally
                intUpdate -= 1
            End Try
            StructureChanged()
        End Sub

        Public Function GetArray(ByVal r As Integer, ByVal c As Integer, ByVal intRows As Integer, ByVal intCols As Integer) As Object(,)
            Dim a(intRows - 1, intCols - 1) As Object
            For i As Integer = 0 To intRows - 1
                For j As Integer = 0 To intCols - 1
                    a(i, j) = GetValue(r + i, c + j)
                Next
            Next
            Return a
        End Function

        ''' <summary>Empties a block: the values only, or all the cells' settings.</summary>
        Public Sub ClearRange(ByVal r As Integer, ByVal c As Integer, ByVal intRows As Integer, ByVal intCols As Integer, ByVal blnDataOnly As Boolean)
            If intRows < 0 Then intRows = RowCount - r
            If intCols < 0 Then intCols = ColumnCount - c
            For i As Integer = r To Math.Min(RowCount, r + intRows) - 1
                For j As Integer = c To c + intCols - 1
                    If blnDataOnly Then
                        Dim d As CellData = GetData(i, j, False)
                        If d IsNot Nothing Then d.Value = Nothing
                    Else
                        RowList(i).Cells.Remove(j)
                    End If
                Next
            Next
            StructureChanged()
        End Sub

        Public Sub RemoveRows(ByVal r As Integer, ByVal n As Integer)
            If r < 0 OrElse r >= RowList.Count Then Throw New ArgumentOutOfRangeException("row")
            RowList.RemoveRange(r, Math.Min(n, RowList.Count - r))
            StructureChanged()
        End Sub

        Public Sub AddRows(ByVal r As Integer, ByVal n As Integer)
            For i As Integer = 1 To n
                RowList.Insert(Math.Min(r, RowList.Count), New RowData)
            Next
            StructureChanged()
        End Sub

        Public Sub AddColumns(ByVal c As Integer, ByVal n As Integer)
            For i As Integer = 1 To n
                Columns.lst.Insert(Math.Min(c, Columns.lst.Count), New Column(Me))
            Next
            For Each rd As RowData In RowList
                Dim moved = rd.Cells.Where(Function(kv) kv.Key >= c).OrderByDescending(Function(kv) kv.Key).ToList()
                For Each kv In moved
                    rd.Cells.Remove(kv.Key) : rd.Cells(kv.Key + n) = kv.Value
                Next
            Next
            StructureChanged()
        End Sub

        ''' <summary>Rows up to the last one that holds a value.</summary>
        Public ReadOnly Property NonEmptyRowCount As Integer
            Get
                For r As Integer = RowList.Count - 1 To 0 Step -1
                    If RowList(r).Cells.Values.Any(Function(d) Not d.IsEmpty()) Then Return r + 1
                Next
                Return 0
            End Get
        End Property

        Public ReadOnly Property NonEmptyColumnCount As Integer
            Get
                Dim n As Integer = 0
                For Each rd As RowData In RowList
                    For Each kv In rd.Cells
                        If Not kv.Value.IsEmpty() Then n = Math.Max(n, kv.Key + 1)
                    Next
                Next
                Return n
            End Get
        End Property

        Public Sub SetColumnWidth(ByVal c As Integer, ByVal w As Single)
            Columns(c).Width = w
        End Sub

        Public Function GetColumnWidth(ByVal c As Integer) As Single
            Return Columns(c).Width
        End Function

        Public Sub SetRowHeight(ByVal r As Integer, ByVal h As Single)
            Rows(r).Height = h
        End Sub

        Public Function GetColumnVisible(ByVal c As Integer) As Boolean
            Return Columns(c).Visible
        End Function

        Public Sub SetColumnVisible(ByVal c As Integer, ByVal v As Boolean)
            Columns(c).Visible = v
        End Sub

        Public Sub SetRowVisible(ByVal r As Integer, ByVal v As Boolean)
            Rows(r).Visible = v
        End Sub
#End Region

#Region "Selection"
        Public Sub SetActiveCell(ByVal r As Integer, ByVal c As Integer)
            ActiveRowIndex = r : ActiveColumnIndex = c
            Selections.Clear()
            Selections.Add(New CellRange(r, c, 1, 1))
            If Owner IsNot Nothing Then Owner.SheetActiveCellChanged(Me)
        End Sub

        Public Sub SetActiveCell(ByVal r As Integer, ByVal c As Integer, ByVal blnClearSelection As Boolean)
            SetActiveCell(r, c)
        End Sub

        Public Sub AddSelection(ByVal r As Integer, ByVal c As Integer, ByVal rc As Integer, ByVal cc As Integer)
            Selections.Add(New CellRange(r, c, rc, cc))
        End Sub

        Public Sub ClearSelection()
            Selections.Clear()
        End Sub

        Public ReadOnly Property SelectionCount As Integer
            Get
                Return Selections.Count
            End Get
        End Property

        ''' <summary>The i-th selected block, or Nothing when there is none.</summary>
        Public Function GetSelection(ByVal i As Integer) As CellRange
            If i < 0 OrElse i >= Selections.Count Then Return Nothing
            Return Selections(i)
        End Function

        Public Function GetSelections() As CellRange()
            Return Selections.ToArray()
        End Function
#End Region

#Region "Sorting and saving"
        ''' <summary>Sorts all rows that hold data by one column (numbers and dates by value).</summary>
        Public Sub SortRows(ByVal c As Integer, ByVal blnAscending As Boolean, ByVal blnShowIndicator As Boolean)
            Dim n As Integer = NonEmptyRowCount
            Dim part As List(Of RowData) = RowList.GetRange(0, n)
            Dim keyOf = Function(rd As RowData) As Object
                            Dim d As CellData = Nothing
                            If Not rd.Cells.TryGetValue(c, d) OrElse d.IsEmpty() Then Return Nothing
                            Return d.Value
                        End Function
            Dim cmp As Comparison(Of RowData) = Function(a, b)
                                                     Dim x As Object = keyOf(a), y As Object = keyOf(b)
                                                     If x Is Nothing AndAlso y Is Nothing Then Return 0
                                                     If x Is Nothing Then Return 1
                                                     If y Is Nothing Then Return -1
                                                     Dim dx, dy As Double
                                                     Dim res As Integer
                                                     If TypeOf x Is Date AndAlso TypeOf y Is Date Then
                                                         res = CDate(x).CompareTo(CDate(y))
                                                     ElseIf Double.TryParse(Convert.ToString(x), dx) AndAlso Double.TryParse(Convert.ToString(y), dy) Then
                                                         res = dx.CompareTo(dy)
                                                     Else
                                                         res = String.Compare(Convert.ToString(x), Convert.ToString(y), StringComparison.CurrentCultureIgnoreCase)
                                                     End If
                                                     Return If(blnAscending, res, -res)
                                                 End Function
            Dim sorted = part.Select(Function(rd, i) New With {rd, i}).ToList()
            sorted.Sort(Function(a, b)
                            Dim r As Integer = cmp(a.rd, b.rd)
                            Return If(r <> 0, r, a.i.CompareTo(b.i))
                        End Function)
            For i As Integer = 0 To n - 1
                RowList(i) = sorted(i).rd
            Next
            StructureChanged()
        End Sub

        Friend Function HeaderText(ByVal c As Integer) As String
            Dim s As String = Nothing
            If ColumnHeader.Captions.TryGetValue(c, s) AndAlso s <> "" Then Return s
            If Columns.lst(c).Label <> "" Then Return Columns.lst(c).Label
            Return ColumnLetter(c)
        End Function

        Friend Shared Function ColumnLetter(ByVal c As Integer) As String
            Dim s As String = ""
            c += 1
            While c > 0
                Dim m As Integer = (c - 1) Mod 26
                s = ChrW(65 + m) & s
                c = (c - m - 1) \ 26
            End While
            Return s
        End Function

        ''' <summary>Writes the data rows as delimited text, with the custom column headers first
        ''' when asked.</summary>
        Public Function SaveTextFile(ByVal strFile As String, ByVal enFlags As TextFileFlags, ByVal enHeaders As IncludeHeaders,
                                     ByVal strRowDelimiter As String, ByVal strColumnDelimiter As String, ByVal strCellDelimiter As String) As Boolean
            Dim sb As New Text.StringBuilder
            Dim nCols As Integer = ColumnCount
            If enHeaders <> IncludeHeaders.None Then
                sb.Append(String.Join(strColumnDelimiter, Enumerable.Range(0, nCols).Select(Function(c) HeaderText(c)))).Append(strRowDelimiter)
            End If
            For r As Integer = 0 To NonEmptyRowCount - 1
                sb.Append(String.Join(strColumnDelimiter, Enumerable.Range(0, nCols).Select(Function(c) GetText(r, c)))).Append(strRowDelimiter)
            Next
            File.WriteAllText(strFile, sb.ToString())
            Return True
        End Function

        Public Function SaveTextFile(ByVal strFile As String) As Boolean
            Return SaveTextFile(strFile, TextFileFlags.None, IncludeHeaders.None, vbCrLf, vbTab, vbTab)
        End Function

        Public Function SaveTextFile(ByVal strFile As String, ByVal enFlags As TextFileFlags) As Boolean
            Return SaveTextFile(strFile, enFlags, IncludeHeaders.None, vbCrLf, vbTab, vbTab)
        End Function

        ''' <summary>Writes the data rows as an HTML table.</summary>
        Public Function SaveHtml(ByVal strFile As String) As Boolean
            Dim enc = Function(s As String) Net.WebUtility.HtmlEncode(s)
            Dim sb As New Text.StringBuilder("<html><head><meta charset=""utf-8""><title>" & enc(SheetName) & "</title></head><body><table border=""1"" cellspacing=""0"">")
            sb.Append("<tr>")
            For c As Integer = 0 To ColumnCount - 1
                If Columns(c).Visible Then sb.Append("<th>" & enc(HeaderText(c)) & "</th>")
            Next
            sb.Append("</tr>")
            For r As Integer = 0 To NonEmptyRowCount - 1
                sb.Append("<tr>")
                For c As Integer = 0 To ColumnCount - 1
                    If Columns(c).Visible Then sb.Append("<td>" & enc(GetText(r, c)) & "</td>")
                Next
                sb.Append("</tr>")
            Next
            sb.Append("</table></body></html>")
            File.WriteAllText(strFile, sb.ToString())
            Return True
        End Function
#End Region

    End Class

    ''' <summary>The sheets of a spread.</summary>
    Public Class SheetViewCollection
        Inherits ObjectModel.Collection(Of SheetView)
        Private ReadOnly sp As FpSpread
        Friend Sub New(ByVal s As FpSpread)
            sp = s
        End Sub
        Public Sub AddRange(ByVal arr As SheetView())
            For Each s As SheetView In arr
                Add(s)
            Next
        End Sub
        Public Shadows Property Count As Integer
            Get
                Return MyBase.Count
            End Get
            Set(v As Integer)
                While MyBase.Count < v
                    Add(New SheetView With {.SheetName = "Sheet" & (MyBase.Count + 1)})
                End While
                While MyBase.Count > v
                    RemoveAt(MyBase.Count - 1)
                End While
            End Set
        End Property
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As SheetView)
            MyBase.InsertItem(index, item)
            item.Owner = sp
            sp.SheetsChanged()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Item(index).Owner = Nothing
            MyBase.RemoveItem(index)
            sp.SheetsChanged()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each s As SheetView In Me
                s.Owner = Nothing
            Next
            MyBase.ClearItems()
            sp.SheetsChanged()
        End Sub
    End Class

End Namespace
