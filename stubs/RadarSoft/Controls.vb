' Stand-in for the RadarSoft OLAP grid and chart controls (RadarSoft.WinForms.TCustomOLAPControl,
' TOLAPControlGeneral, RadarSoft.WinForms.Grid.TOLAPGrid, RadarSoft.WinForms.GridChart.TOLAPChart):
' a pivot over the cube's DataTable, computed from the data, shown in a DataGridView or drawn as
' a bar chart, with a toolbox tree of the cube's dimensions and measures.
Imports System.Xml
Imports RadarSoft.Common
Imports RadarSoft.WinForms.Desktop

Namespace RadarSoft.WinForms

    ''' <summary>One member combination on an axis.</summary>
    Public Class TPivotTuple
        Public Captions As String()
        Public Keys As Object()
        Public ReadOnly Property Key As String
            Get
                Return String.Join(ChrW(31), Captions)
            End Get
        End Property
        Public ReadOnly Property Caption As String
            Get
                Return String.Join(" / ", Captions)
            End Get
        End Property
    End Class

    ''' <summary>The computed pivot: member tuples of both axes and the aggregates of the shown
    ''' measures per cell, per row and column total and in the grand total ("*").</summary>
    Public Class TPivotResult
        Public ReadOnly RowLevels As New List(Of String)
        Public ReadOnly ColumnLevels As New List(Of String)
        Public ReadOnly RowTuples As New List(Of TPivotTuple)
        Public ReadOnly ColumnTuples As New List(Of TPivotTuple)
        Public ReadOnly Measures As New List(Of TMeasure)
        Private ReadOnly dicValues As New Dictionary(Of String, Object)

        Public Function Value(ByVal strRowKey As String, ByVal strColKey As String, ByVal m As TMeasure) As Object
            Dim v As Object = Nothing
            dicValues.TryGetValue(strRowKey & ChrW(30) & strColKey & ChrW(30) & Measures.IndexOf(m), v)
            Return v
        End Function

        Friend Sub SetValue(ByVal strKey As String, ByVal v As Object)
            dicValues(strKey) = v
        End Sub
    End Class

    Public Class TCustomOLAPControl
        Inherits UserControl

        Private objCube As TOLAPCube
        Private intUpdate As Integer
        Private blnShowToolbox As Boolean
        Protected ReadOnly pnlView As New Panel With {.Dock = DockStyle.Fill}
        Private ReadOnly splToolbox As New Splitter With {.Dock = DockStyle.Left, .Visible = False}

        Public ReadOnly Property Dimensions As New TDimensions
        Public ReadOnly Property Measures As New TMeasures
        Public ReadOnly Property AxesLayout As New TAxesLayout
        Public ReadOnly Property OLAPExport As New TOLAPExport
        Public ReadOnly Property CubeStructureTree As New TreeView With {.Dock = DockStyle.Left, .Width = 200, .Visible = False, .HideSelection = False}

        Public Sub New()
            Controls.Add(pnlView)
            Controls.Add(splToolbox)
            Controls.Add(CubeStructureTree)
            AddHandler CubeStructureTree.NodeMouseDoubleClick, AddressOf Tree_DoubleClick
        End Sub

        Public Property Cube As TOLAPCube
            Get
                Return objCube
            End Get
            Set(value As TOLAPCube)
                If objCube IsNot Nothing Then RemoveHandler objCube.StructureChanged, AddressOf Cube_StructureChanged
                objCube = value
                If objCube IsNot Nothing Then AddHandler objCube.StructureChanged, AddressOf Cube_StructureChanged
                BuildStructure()
            End Set
        End Property

        Public Property ShowToolbox As Boolean
            Get
                Return blnShowToolbox
            End Get
            Set(value As Boolean)
                blnShowToolbox = value
                CubeStructureTree.Visible = value
                splToolbox.Visible = value
            End Set
        End Property

        Private Sub Cube_StructureChanged(ByVal sender As Object, ByVal e As EventArgs)
            BuildStructure()
        End Sub

        ''' <summary>Takes the dimensions and measures of the active cube; the layout starts empty.</summary>
        Private Sub BuildStructure()
            Dimensions.Clear()
            Measures.Clear()
            AxesLayout.RowAxis.Clear()
            AxesLayout.ColumnAxis.Clear()
            If objCube IsNot Nothing AndAlso objCube.Active Then
                For Each cd As TCubeDimension In objCube.Dimensions
                    Dim d As New TDimension(cd.DisplayName, Me)
                    For Each ch As TCubeHierarchy In cd.Hierarchies
                        d.Hierarchies.Add(New THierarchy(ch, d))
                    Next
                    Dimensions.Add(d)
                Next
                For Each cm As TCubeMeasure In objCube.Measures
                    Measures.Add(New TMeasure(cm, Me))
                Next
                If docPending IsNot Nothing Then
                    Dim d As Xml.XmlDocument = docPending
                    docPending = Nothing
                    ApplyLayout(d.DocumentElement)
                End If
            End If
            FillTree()
            LayoutChanged()
        End Sub

        Private Sub FillTree()
            CubeStructureTree.BeginUpdate()
            CubeStructureTree.Nodes.Clear()
            Dim nDims As TreeNode = CubeStructureTree.Nodes.Add("Dimensions")
            For Each d As TDimension In Dimensions
                Dim nd As TreeNode = nDims.Nodes.Add(d.DisplayName)
                For Each h As THierarchy In d.Hierarchies
                    nd.Nodes.Add(h.DisplayName).Tag = h
                Next
            Next
            Dim nMeas As TreeNode = CubeStructureTree.Nodes.Add("Measures")
            For Each m As TMeasure In Measures
                nMeas.Nodes.Add(m.DisplayName).Tag = m
            Next
            nDims.Expand() : nMeas.Expand()
            CubeStructureTree.EndUpdate()
        End Sub

        ''' <summary>Double-click on a hierarchy puts it on the rows (with Shift: the columns) or
        ''' takes it off; on a measure shows or hides it.</summary>
        Private Sub Tree_DoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)
            If TypeOf e.Node.Tag Is THierarchy Then
                Dim h As THierarchy = DirectCast(e.Node.Tag, THierarchy)
                If AxesLayout.RowAxis.Contains(h) Then
                    PivotingOut(h, TLayoutArea.laRow)
                ElseIf AxesLayout.ColumnAxis.Contains(h) Then
                    PivotingOut(h, TLayoutArea.laColumn)
                Else
                    PivotingLast(h, If((ModifierKeys And Keys.Shift) = Keys.Shift, TLayoutArea.laColumn, TLayoutArea.laRow))
                End If
            ElseIf TypeOf e.Node.Tag Is TMeasure Then
                Dim m As TMeasure = DirectCast(e.Node.Tag, TMeasure)
                m.Visible = Not m.Visible
            End If
        End Sub

#Region "Pivoting"
        Private Function Axis(ByVal enArea As TLayoutArea) As List(Of THierarchy)
            If enArea = TLayoutArea.laColumn Then Return AxesLayout.ColumnAxis
            Return AxesLayout.RowAxis
        End Function

        ''' <summary>Puts a hierarchy on an axis at a position (taking it off the other axis), or a
        ''' measure on an axis.</summary>
        Public Sub Pivoting(ByVal objItem As Object, ByVal enArea As TLayoutArea, Optional ByVal intIndex As Integer = -1)
            If TypeOf objItem Is THierarchy Then
                Dim h As THierarchy = DirectCast(objItem, THierarchy)
                AxesLayout.RowAxis.Remove(h)
                AxesLayout.ColumnAxis.Remove(h)
                Dim lst As List(Of THierarchy) = Axis(enArea)
                If intIndex < 0 OrElse intIndex > lst.Count Then intIndex = lst.Count
                lst.Insert(intIndex, h)
                h.State = THierarchyState.hsActive
            ElseIf TypeOf objItem Is TMeasure Then
                DirectCast(objItem, TMeasure).Area = enArea
            Else
                Throw New ArgumentException("Only a hierarchy or a measure can be pivoted.")
            End If
            LayoutChanged()
        End Sub

        Public Sub PivotingFirst(ByVal objItem As Object, ByVal enArea As TLayoutArea)
            Pivoting(objItem, enArea, 0)
        End Sub

        Public Sub PivotingLast(ByVal objItem As Object, ByVal enArea As TLayoutArea)
            Pivoting(objItem, enArea, -1)
        End Sub

        ''' <summary>Takes a hierarchy or measure off an axis; an error when it is not there.</summary>
        Public Sub PivotingOut(ByVal objItem As Object, ByVal enArea As TLayoutArea)
            If TypeOf objItem Is THierarchy Then
                Dim h As THierarchy = DirectCast(objItem, THierarchy)
                If Not Axis(enArea).Remove(h) Then Throw New InvalidOperationException("'" & h.DisplayName & "' is not in the " & enArea.ToString() & " area.")
                If Not AxesLayout.RowAxis.Contains(h) AndAlso Not AxesLayout.ColumnAxis.Contains(h) Then h.State = THierarchyState.hsNone
            ElseIf TypeOf objItem Is TMeasure Then
                Dim m As TMeasure = DirectCast(objItem, TMeasure)
                If Not m.Area.HasValue OrElse m.Area.Value <> enArea Then Throw New InvalidOperationException("'" & m.DisplayName & "' is not in the " & enArea.ToString() & " area.")
                m.Area = Nothing
                m.Visible = False
            End If
            LayoutChanged()
        End Sub

        Public Sub BeginUpdate()
            intUpdate += 1
        End Sub

        Public Sub EndUpdate()
            If intUpdate > 0 Then intUpdate -= 1
            LayoutChanged()
        End Sub

        Friend Sub LayoutChanged()
            If intUpdate = 0 Then ShowPivot(ComputePivot())
        End Sub

        Public Overrides Sub Refresh()
            ShowPivot(ComputePivot())
            MyBase.Refresh()
        End Sub

        Protected Overridable Sub ShowPivot(ByVal p As TPivotResult)
        End Sub
#End Region

#Region "Computing"
        Private Shared Function MakeTuple(ByVal hs As List(Of THierarchy), ByVal r As DataRow) As TPivotTuple
            Dim c As New List(Of String), k As New List(Of Object)
            For Each h As THierarchy In hs
                h.CubeHierarchy.AddMembers(r, c, k)
            Next
            Return New TPivotTuple With {.Captions = c.ToArray(), .Keys = k.ToArray()}
        End Function

        Private Shared Function CompareTuples(ByVal a As TPivotTuple, ByVal b As TPivotTuple) As Integer
            For i As Integer = 0 To Math.Min(a.Keys.Length, b.Keys.Length) - 1
                Dim x As Object = a.Keys(i), y As Object = b.Keys(i)
                Dim n As Integer
                If TypeOf x Is Double AndAlso TypeOf y Is Double Then
                    n = CDbl(x).CompareTo(CDbl(y))
                ElseIf TypeOf x Is Double Then
                    n = 1
                ElseIf TypeOf y Is Double Then
                    n = -1
                Else
                    n = String.Compare(CStr(x), CStr(y), StringComparison.CurrentCultureIgnoreCase)
                End If
                If n <> 0 Then Return n
            Next
            Return 0
        End Function

        Private Shared Function LevelNames(ByVal hs As List(Of THierarchy)) As List(Of String)
            Dim l As New List(Of String)
            For Each h As THierarchy In hs
                If h.CubeHierarchy.IsComposite Then
                    For Each lv As TCubeHierarchy In h.CubeHierarchy.Levels
                        l.Add(lv.DisplayName)
                    Next
                Else
                    l.Add(h.DisplayName)
                End If
            Next
            Return l
        End Function

        ''' <summary>Groups the cube's rows by the members on both axes and aggregates each shown
        ''' measure per cell, per row, per column and overall.</summary>
        Public Function ComputePivot() As TPivotResult
            Dim p As New TPivotResult
            p.RowLevels.AddRange(LevelNames(AxesLayout.RowAxis))
            p.ColumnLevels.AddRange(LevelNames(AxesLayout.ColumnAxis))
            For Each m As TMeasure In Measures
                If m.Visible Then p.Measures.Add(m)
            Next
            If objCube Is Nothing OrElse Not objCube.Active OrElse objCube.Table Is Nothing Then Return p
            Dim dicRows As New Dictionary(Of String, TPivotTuple), dicCols As New Dictionary(Of String, TPivotTuple)
            Dim dicBuckets As New Dictionary(Of String, List(Of Object))
            For Each r As DataRow In objCube.ActiveTable.Rows
                If r.RowState = DataRowState.Deleted Then Continue For
                Dim rt As TPivotTuple = MakeTuple(AxesLayout.RowAxis, r)
                Dim ct As TPivotTuple = MakeTuple(AxesLayout.ColumnAxis, r)
                If Not dicRows.ContainsKey(rt.Key) Then dicRows.Add(rt.Key, rt)
                If Not dicCols.ContainsKey(ct.Key) Then dicCols.Add(ct.Key, ct)
                For i As Integer = 0 To p.Measures.Count - 1
                    Dim strCol As String = p.Measures(i).CubeMeasure.SourceColumn
                    Dim v As Object = If(r.Table.Columns.Contains(strCol), r(strCol), Nothing)
                    For Each strKey As String In {rt.Key & ChrW(30) & ct.Key, rt.Key & ChrW(30) & "*", "*" & ChrW(30) & ct.Key, "*" & ChrW(30) & "*"}
                        Dim lst As List(Of Object) = Nothing
                        strKey = strKey & ChrW(30) & i
                        If Not dicBuckets.TryGetValue(strKey, lst) Then lst = New List(Of Object) : dicBuckets.Add(strKey, lst)
                        If v IsNot Nothing AndAlso Not IsDBNull(v) Then lst.Add(v)
                    Next
                Next
            Next
            p.RowTuples.AddRange(dicRows.Values) : p.RowTuples.Sort(AddressOf CompareTuples)
            p.ColumnTuples.AddRange(dicCols.Values) : p.ColumnTuples.Sort(AddressOf CompareTuples)
            For Each kv As KeyValuePair(Of String, List(Of Object)) In dicBuckets
                Dim i As Integer = CInt(kv.Key.Substring(kv.Key.LastIndexOf(ChrW(30)) + 1))
                p.SetValue(kv.Key, Aggregate(p.Measures(i).CubeMeasure.AggregateFunction, kv.Value))
            Next
            Return p
        End Function

        Public Shared Function Aggregate(ByVal enFunction As TFunction, ByVal lst As List(Of Object)) As Object
            Select Case enFunction
                Case TFunction.Count
                    Return CDbl(lst.Count)
                Case TFunction.DistinctCount
                    Return CDbl(lst.Select(Function(o) Convert.ToString(o).ToUpperInvariant()).Distinct().Count())
            End Select
            Dim nums As New List(Of Double)
            For Each o As Object In lst
                If TypeOf o Is Date Then
                    nums.Add(CDate(o).ToOADate())
                Else
                    Dim d As Double
                    If Double.TryParse(Convert.ToString(o), d) Then nums.Add(d)
                End If
            Next
            If nums.Count = 0 Then
                If lst.Count > 0 AndAlso (enFunction = TFunction.Min OrElse enFunction = TFunction.Max) Then
                    Dim s = lst.Select(Function(o) Convert.ToString(o)).OrderBy(Function(x) x, StringComparer.CurrentCultureIgnoreCase).ToList()
                    Return If(enFunction = TFunction.Min, s.First(), s.Last())
                End If
                Return Nothing
            End If
            Select Case enFunction
                Case TFunction.Sum : Return nums.Sum()
                Case TFunction.Average : Return nums.Average()
                Case TFunction.Min : Return nums.Min()
                Case TFunction.Max : Return nums.Max()
                Case TFunction.Median
                    nums.Sort()
                    Dim n As Integer = nums.Count
                    Return If(n Mod 2 = 1, nums(n \ 2), (nums(n \ 2 - 1) + nums(n \ 2)) / 2)
            End Select
            Return Nothing
        End Function

        Public Shared Function FormatValue(ByVal v As Object, ByVal m As TMeasure) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is Double Then
                If m.CubeMeasure.DefaultFormat <> "" Then Return CDbl(v).ToString(m.CubeMeasure.DefaultFormat)
                Return CDbl(v).ToString("#,##0.##")
            End If
            Return Convert.ToString(v)
        End Function
#End Region

#Region "Layout files"
        ''' <summary>Writes the control's layout (toolbox, fonts, axes, shown measures).</summary>
        Public Sub SaveAsXml(ByVal strPath As String)
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement("OLAPLayout")
            doc.AppendChild(root)
            root.SetAttribute("ShowToolbox", ShowToolbox.ToString())
            root.SetAttribute("ToolboxWidth", CubeStructureTree.Width.ToString())
            root.SetAttribute("FontName", Font.Name)
            root.SetAttribute("FontSize", Font.SizeInPoints.ToString(Globalization.CultureInfo.InvariantCulture))
            root.SetAttribute("MeasurePosition", AxesLayout.MeasurePosition.ToString())
            For Each h As THierarchy In AxesLayout.RowAxis
                root.AppendChild(doc.CreateElement("Row")).InnerText = h.DisplayName
            Next
            For Each h As THierarchy In AxesLayout.ColumnAxis
                root.AppendChild(doc.CreateElement("Column")).InnerText = h.DisplayName
            Next
            For Each m As TMeasure In Measures
                If m.Visible Then root.AppendChild(doc.CreateElement("Measure")).InnerText = m.DisplayName
            Next
            doc.Save(strPath)
        End Sub

        ''' <summary>Reads a layout written by SaveAsXml. Axes and measures are applied at once when
        ''' the cube is active, else when it next becomes active (so the last layout comes back when
        ''' the data are loaded after the settings).</summary>
        Public Sub LoadDockFrom(ByVal strPath As String)
            Dim doc As New XmlDocument
            doc.Load(strPath)
            Dim root As XmlElement = doc.DocumentElement
            If root Is Nothing OrElse root.Name <> "OLAPLayout" Then Throw New XmlException("'" & strPath & "' is not a layout file.")
            ShowToolbox = CBool(root.GetAttribute("ShowToolbox"))
            CubeStructureTree.Width = CInt(root.GetAttribute("ToolboxWidth"))
            Font = New Font(root.GetAttribute("FontName"), Single.Parse(root.GetAttribute("FontSize"), Globalization.CultureInfo.InvariantCulture))
            AxesLayout.MeasurePosition = CType([Enum].Parse(GetType(TMeasurePosition), root.GetAttribute("MeasurePosition")), TMeasurePosition)
            If objCube IsNot Nothing AndAlso objCube.Active Then
                ApplyLayout(root)
            Else
                docPending = doc
            End If
        End Sub

        Private docPending As XmlDocument

        Private Sub ApplyLayout(ByVal root As XmlElement)
            BeginUpdate()
            For Each e As XmlElement In root.ChildNodes
                Dim strName As String = e.InnerText
                Select Case e.Name
                    Case "Row", "Column"
                        Dim h As THierarchy = Dimensions.FindHierarchyByDisplayName(strName)
                        If h IsNot Nothing Then PivotingLast(h, If(e.Name = "Row", TLayoutArea.laRow, TLayoutArea.laColumn))
                    Case "Measure"
                        Dim m As TMeasure = Measures.FindByDisplayName(strName)
                        If m IsNot Nothing Then m.Visible = True
                End Select
            Next
            EndUpdate()
        End Sub
#End Region

    End Class

    ''' <summary>The common base of the grid and the chart.</summary>
    Public Class TOLAPControlGeneral
        Inherits TCustomOLAPControl
    End Class

End Namespace

Namespace RadarSoft.WinForms.Grid

    ''' <summary>The pivot grid: row members down the left, column members times shown measures
    ''' across, with row and column totals.</summary>
    Public Class TOLAPGrid
        Inherits TOLAPControlGeneral

        Public ReadOnly Property DataGrid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells,
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize}

        Public Sub New()
            pnlView.Controls.Add(DataGrid)
        End Sub

        Protected Overrides Sub ShowPivot(ByVal p As TPivotResult)
            Dim g As DataGridView = DataGrid
            g.SuspendLayout()
            g.Rows.Clear()
            g.Columns.Clear()
            Dim rowLevels As New List(Of String)(p.RowLevels)
            If rowLevels.Count = 0 Then rowLevels.Add("")
            For Each s As String In rowLevels
                g.Columns.Add("r" & g.Columns.Count, s)
            Next
            If p.Measures.Count = 0 Then g.ResumeLayout() : Return
            ' Data columns: (column member, measure) pairs in the order MeasurePosition asks for.
            Dim cols As New List(Of KeyValuePair(Of String, TMeasure))
            Dim colTuples As New List(Of TPivotTuple)(p.ColumnTuples)
            If p.ColumnLevels.Count > 0 Then colTuples.Add(New TPivotTuple With {.Captions = {"Total"}, .Keys = {""}})
            Dim fnKey = Function(t As TPivotTuple) If(t.Captions.Length = 1 AndAlso t.Captions(0) = "Total" AndAlso Object.ReferenceEquals(t, colTuples(colTuples.Count - 1)) AndAlso p.ColumnLevels.Count > 0, "*", t.Key)
            If AxesLayout.MeasurePosition = TMeasurePosition.mpFirst Then
                For Each m As TMeasure In p.Measures
                    For Each t As TPivotTuple In colTuples
                        cols.Add(New KeyValuePair(Of String, TMeasure)(fnKey(t), m))
                        g.Columns.Add("c" & g.Columns.Count, m.DisplayName & If(p.ColumnLevels.Count > 0, vbCrLf & t.Caption, ""))
                    Next
                Next
            Else
                For Each t As TPivotTuple In colTuples
                    For Each m As TMeasure In p.Measures
                        cols.Add(New KeyValuePair(Of String, TMeasure)(fnKey(t), m))
                        g.Columns.Add("c" & g.Columns.Count, If(p.ColumnLevels.Count > 0, t.Caption & vbCrLf, "") & m.DisplayName)
                    Next
                Next
            End If
            For i As Integer = rowLevels.Count To g.Columns.Count - 1
                g.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next
            Dim intLines As Integer = 1 + If(p.ColumnLevels.Count > 0, 1, 0)
            g.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            g.ColumnHeadersHeight = intLines * (g.Font.Height + 2) + 8
            Dim rows As New List(Of KeyValuePair(Of String, String()))
            If p.RowLevels.Count > 0 Then
                For Each t As TPivotTuple In p.RowTuples
                    rows.Add(New KeyValuePair(Of String, String())(t.Key, t.Captions))
                Next
            End If
            Dim arrTotal(rowLevels.Count - 1) As String
            arrTotal(0) = If(p.RowLevels.Count > 0, "Grand Total", "Total")
            rows.Add(New KeyValuePair(Of String, String())("*", arrTotal))
            For Each rk As KeyValuePair(Of String, String()) In rows
                Dim vals As New List(Of Object)(rk.Value)
                For Each c As KeyValuePair(Of String, TMeasure) In cols
                    Dim strCol As String = If(p.ColumnLevels.Count = 0, "", c.Key)
                    vals.Add(FormatValue(p.Value(rk.Key, If(p.ColumnLevels.Count = 0, "*", c.Key), c.Value), c.Value))
                Next
                Dim n As Integer = g.Rows.Add(vals.ToArray())
                If rk.Key = "*" Then g.Rows(n).DefaultCellStyle.Font = New Font(g.Font, FontStyle.Bold)
            Next
            g.ResumeLayout()
        End Sub

        ''' <summary>The shown text of a cell: row index and column index of the pivot view.</summary>
        Public ReadOnly Property CellText(ByVal intRow As Integer, ByVal intCol As Integer) As String
            Get
                Return Convert.ToString(DataGrid.Rows(intRow).Cells(intCol).Value)
            End Get
        End Property
    End Class

End Namespace

Namespace RadarSoft.WinForms.GridChart

    ''' <summary>The pivot chart: one group of bars per row member (per column member when a
    ''' measure is pivoted to the rows), one bar per column member and shown measure.</summary>
    Public Class TOLAPChart
        Inherits TOLAPControlGeneral

        Private objLast As TPivotResult
        Private ReadOnly pnlChart As New ChartPanel With {.Dock = DockStyle.Fill, .BackColor = Color.White}

        Private Class ChartPanel
            Inherits Panel
            Public Sub New()
                DoubleBuffered = True
                ResizeRedraw = True
            End Sub
        End Class

        Public Sub New()
            pnlView.Controls.Add(pnlChart)
            AddHandler pnlChart.Paint, AddressOf Chart_Paint
        End Sub

        Protected Overrides Sub ShowPivot(ByVal p As TPivotResult)
            objLast = p
            pnlChart.Invalidate()
        End Sub

        ''' <summary>Categories and series (name, values) of the chart.</summary>
        Public Function Series(ByRef lstCategories As List(Of String)) As List(Of KeyValuePair(Of String, Double()))
            Dim p As TPivotResult = If(objLast, ComputePivot())
            Dim blnSwap As Boolean = p.Measures.Any(Function(m) m.Area.HasValue AndAlso m.Area.Value = TLayoutArea.laRow)
            Dim cats As List(Of TPivotTuple) = If(blnSwap, p.ColumnTuples, p.RowTuples)
            Dim sers As List(Of TPivotTuple) = If(blnSwap, p.RowTuples, p.ColumnTuples)
            lstCategories = cats.Select(Function(t) If(t.Caption = "", "Total", t.Caption)).ToList()
            Dim result As New List(Of KeyValuePair(Of String, Double()))
            For Each s As TPivotTuple In sers
                For Each m As TMeasure In p.Measures
                    Dim vals(cats.Count - 1) As Double
                    For i As Integer = 0 To cats.Count - 1
                        Dim v As Object = If(blnSwap, p.Value(s.Key, cats(i).Key, m), p.Value(cats(i).Key, s.Key, m))
                        If TypeOf v Is Double Then vals(i) = CDbl(v)
                    Next
                    result.Add(New KeyValuePair(Of String, Double())(If(s.Caption = "", m.DisplayName, s.Caption & " - " & m.DisplayName), vals))
                Next
            Next
            Return result
        End Function

        Private Sub Chart_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim cats As List(Of String) = Nothing
            Dim sers As List(Of KeyValuePair(Of String, Double())) = Series(cats)
            If sers.Count = 0 OrElse cats.Count = 0 Then
                g.DrawString("Pivot a hierarchy and a measure to draw the chart.", Font, Brushes.Gray, 10, 10)
                Return
            End If
            Dim rc As New Rectangle(50, 10, Math.Max(10, pnlChart.Width - 230), Math.Max(10, pnlChart.Height - 50))
            Dim dblMax As Double = Math.Max(1, sers.SelectMany(Function(s) s.Value).DefaultIfEmpty(0).Max())
            g.DrawLine(Pens.Black, rc.Left, rc.Bottom, rc.Right, rc.Bottom)
            g.DrawLine(Pens.Black, rc.Left, rc.Top, rc.Left, rc.Bottom)
            g.DrawString(dblMax.ToString("#,##0.##"), Font, Brushes.Black, 2, rc.Top)
            g.DrawString("0", Font, Brushes.Black, 30, rc.Bottom - Font.Height)
            Dim colors As Color() = {Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.DarkCyan, Color.Chocolate, Color.SlateGray}
            Dim sngGroup As Single = CSng(rc.Width / cats.Count)
            Dim sngBar As Single = Math.Max(1, (sngGroup - 6) / sers.Count)
            For i As Integer = 0 To cats.Count - 1
                For j As Integer = 0 To sers.Count - 1
                    Dim h As Single = CSng(rc.Height * sers(j).Value(i) / dblMax)
                    Using b As New SolidBrush(colors(j Mod colors.Length))
                        g.FillRectangle(b, rc.Left + i * sngGroup + 3 + j * sngBar, rc.Bottom - h, sngBar - 1, h)
                    End Using
                Next
                g.DrawString(cats(i), Font, Brushes.Black, New RectangleF(rc.Left + i * sngGroup, rc.Bottom + 2, sngGroup, 36))
            Next
            For j As Integer = 0 To Math.Min(sers.Count, 20) - 1
                Using b As New SolidBrush(colors(j Mod colors.Length))
                    g.FillRectangle(b, rc.Right + 10, rc.Top + j * 18, 12, 12)
                End Using
                g.DrawString(sers(j).Key, Font, Brushes.Black, rc.Right + 26, rc.Top + j * 18)
            Next
        End Sub
    End Class

End Namespace
