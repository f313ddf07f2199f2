' Stand-in for the RadarSoft OLAP grid's view objects (RadarSoft.WinForms.TDimension, THierarchy,
' TMeasure, their collections, the axes layout and the export options of a grid or chart).
Imports RadarSoft.Common

Namespace RadarSoft.WinForms

    ''' <summary>A hierarchy as one grid or chart sees it.</summary>
    Public Class THierarchy
        Public ReadOnly Property CubeHierarchy As TCubeHierarchy
        Public ReadOnly Property Dimension As TDimension
        Public Property State As THierarchyState = THierarchyState.hsNone

        Friend Sub New(ByVal h As TCubeHierarchy, ByVal d As TDimension)
            CubeHierarchy = h
            Dimension = d
        End Sub

        Public ReadOnly Property DisplayName As String
            Get
                Return CubeHierarchy.DisplayName
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return DisplayName
        End Function
    End Class

    Public Class THierarchies
        Inherits List(Of THierarchy)
    End Class

    Public Class TDimension
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property Hierarchies As New THierarchies
        Public ReadOnly Property Grid As TCustomOLAPControl

        Friend Sub New(ByVal strName As String, ByVal g As TCustomOLAPControl)
            DisplayName = strName
            Grid = g
        End Sub
    End Class

    Public Class TDimensions
        Inherits List(Of TDimension)

        Public Function FindHierarchyByDisplayName(ByVal strName As String) As THierarchy
            For Each d As TDimension In Me
                For Each h As THierarchy In d.Hierarchies
                    If String.Equals(h.DisplayName, strName, StringComparison.OrdinalIgnoreCase) Then Return h
                Next
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>A measure as one grid or chart sees it; shown when Visible.</summary>
    Public Class TMeasure
        Public ReadOnly Property CubeMeasure As TCubeMeasure
        Public ReadOnly Property Grid As TCustomOLAPControl
        Private blnVisible As Boolean
        Friend Area As Nullable(Of TLayoutArea)

        Friend Sub New(ByVal m As TCubeMeasure, ByVal g As TCustomOLAPControl)
            CubeMeasure = m
            Grid = g
        End Sub

        Public ReadOnly Property DisplayName As String
            Get
                Return CubeMeasure.DisplayName
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return blnVisible
            End Get
            Set(value As Boolean)
                blnVisible = value
                Grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>True while the measure is shown or placed on an axis.</summary>
        Public ReadOnly Property IsActive As Boolean
            Get
                Return blnVisible OrElse Area.HasValue
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return DisplayName
        End Function
    End Class

    Public Class TMeasures
        Inherits List(Of TMeasure)

        Public Function FindByDisplayName(ByVal strName As String) As TMeasure
            For Each m As TMeasure In Me
                If String.Equals(m.DisplayName, strName, StringComparison.OrdinalIgnoreCase) Then Return m
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>The hierarchies on the row and column axes, in order.</summary>
    Public Class TAxesLayout
        Public ReadOnly Property RowAxis As New List(Of THierarchy)
        Public ReadOnly Property ColumnAxis As New List(Of THierarchy)
        Public Property MeasurePosition As TMeasurePosition = TMeasurePosition.mpLast
    End Class

    ''' <summary>Look of one kind of cell in exports and prints.</summary>
    Public Class TCellView
        Public Property AlignLine As Integer
        Public Property AlignText As Integer
        Public Property Background As Color = Color.White
        Public Property BorderColor As Color = Color.Gray
        Public Property Font As Font = New Font("Tahoma", 8.25F)
        Public Property ForeColor As Color = Color.Black
    End Class

    Public Class TOLAPExportOptions
        Public Property Author As String = ""
        Public Property Title As String = ""
        Public Property PageOrientation As Integer
        Public Property PageBreakeMode As Integer
        Public Property PrintColCaptions As Boolean = True
        Public Property PrintRowCaptions As Boolean = True
        Public Property Unit As Integer
        Public Property CellCaptionView As New TCellView
        Public Property CellDataTotalView As New TCellView
        Public Property CellDataView As New TCellView
        Public Property CellGroupView As New TCellView
        Public Property CellMemberTotalView As New TCellView
        Public Property CellMemberView As New TCellView
    End Class

    ''' <summary>Export settings of a grid or chart.</summary>
    Public Class TOLAPExport
        Public Property Skin As Integer
        Public Property Options As New TOLAPExportOptions
    End Class

End Namespace
