' Stand-in for the RadarSoft OLAP cube (RadarSoft.WinForms.TCubeMeasure/TCubeHierarchy and
' RadarSoft.WinForms.Desktop.TOLAPCube): a cube over a DataTable, its measures and hierarchies,
' saved to and loaded from an XML cube file (gzip-compressed or plain).
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports RadarSoft.Common

Namespace RadarSoft.WinForms

    ''' <summary>A measure of the cube: a column of the table aggregated with a function.</summary>
    Public Class TCubeMeasure
        Public Property DisplayName As String
        Public Property SourceColumn As String
        Public Property AggregateFunction As TFunction = TFunction.Sum
        Public Property DefaultFormat As String = ""
        Public Property IsCalculated As Boolean
        Friend Table As DataTable
        Friend CalculatedType As Type
    End Class

    ''' <summary>A hierarchy of the cube: members from a column (or a date part of it), or a
    ''' composite of other hierarchies whose members are the paths through their levels.</summary>
    Public Class TCubeHierarchy
        Public Property DimensionName As String
        Public Property DisplayName As String
        Public Property SourceColumn As String
        Public Property BIType As Nullable(Of TBIMembersType)
        Public ReadOnly Property Levels As New List(Of TCubeHierarchy)
        Friend Table As DataTable

        Public ReadOnly Property IsComposite As Boolean
            Get
                Return Levels.Count > 0
            End Get
        End Property

        ''' <summary>The member captions and sort keys of a row: one per level.</summary>
        Friend Sub AddMembers(ByVal row As DataRow, ByVal captions As List(Of String), ByVal keys As List(Of Object))
            If IsComposite Then
                For Each l As TCubeHierarchy In Levels
                    l.AddMembers(row, captions, keys)
                Next
                Return
            End If
            Dim v As Object = Nothing
            If row.Table.Columns.Contains(SourceColumn) Then v = row(SourceColumn)
            If v Is Nothing OrElse IsDBNull(v) Then
                captions.Add("(blank)") : keys.Add("")
                Return
            End If
            If BIType.HasValue Then
                Dim d As Date
                If Not TypeOf v Is Date Then
                    If Not Date.TryParse(CStr(v), d) Then captions.Add("(blank)") : keys.Add("") : Return
                Else
                    d = CDate(v)
                End If
                Dim ci = Globalization.CultureInfo.CurrentCulture
                Select Case BIType.Value
                    Case TBIMembersType.byYear : captions.Add(d.Year.ToString()) : keys.Add(CDbl(d.Year))
                    Case TBIMembersType.byQuarter : captions.Add("Quarter " & ((d.Month - 1) \ 3 + 1)) : keys.Add(CDbl((d.Month - 1) \ 3 + 1))
                    Case TBIMembersType.byMonth : captions.Add(ci.DateTimeFormat.GetMonthName(d.Month)) : keys.Add(CDbl(d.Month))
                    Case TBIMembersType.byWeekDay : captions.Add(ci.DateTimeFormat.GetDayName(d.DayOfWeek)) : keys.Add(CDbl(d.DayOfWeek))
                    Case TBIMembersType.byMonthDay : captions.Add(d.Day.ToString()) : keys.Add(CDbl(d.Day))
                    Case TBIMembersType.byYearDay : captions.Add(d.DayOfYear.ToString()) : keys.Add(CDbl(d.DayOfYear))
                    Case TBIMembersType.byWeek
                        Dim w As Integer = ci.Calendar.GetWeekOfYear(d, ci.DateTimeFormat.CalendarWeekRule, ci.DateTimeFormat.FirstDayOfWeek)
                        captions.Add("Week " & w) : keys.Add(CDbl(w))
                    Case TBIMembersType.byMonthNum : captions.Add(d.Month.ToString()) : keys.Add(CDbl(d.Month))
                    Case TBIMembersType.byHour : captions.Add(d.Hour.ToString("00") & ":00") : keys.Add(CDbl(d.Hour))
                End Select
                Return
            End If
            captions.Add(Convert.ToString(v))
            If TypeOf v Is Date Then
                keys.Add(CDate(v).Ticks * 1.0R)
            ElseIf TypeOf v Is String Then
                keys.Add(CStr(v))
            Else
                Dim dbl As Double
                If Double.TryParse(Convert.ToString(v), dbl) Then keys.Add(dbl) Else keys.Add(Convert.ToString(v))
            End If
        End Sub
    End Class

    ''' <summary>A dimension of the cube: a named group of hierarchies.</summary>
    Public Class TCubeDimension
        Public Property DisplayName As String
        Public ReadOnly Property Hierarchies As New List(Of TCubeHierarchy)
    End Class

    Public Class TCubeDimensions
        Inherits List(Of TCubeDimension)

        Public Function Find(ByVal strName As String) As TCubeDimension
            For Each d As TCubeDimension In Me
                If String.Equals(d.DisplayName, strName, StringComparison.OrdinalIgnoreCase) Then Return d
            Next
            Return Nothing
        End Function

        Public Function FindHierarchy(ByVal strDisplayName As String) As TCubeHierarchy
            For Each d As TCubeDimension In Me
                For Each h As TCubeHierarchy In d.Hierarchies
                    If String.Equals(h.DisplayName, strDisplayName, StringComparison.OrdinalIgnoreCase) Then Return h
                Next
            Next
            Return Nothing
        End Function
    End Class

    Public Class TCubeMeasures
        Inherits List(Of TCubeMeasure)
    End Class

End Namespace

Namespace RadarSoft.WinForms.Desktop

    ''' <summary>Raised once per row for the calculated measures when the cube is activated.</summary>
    Public Class TCalculateFieldArgs
        Inherits EventArgs
        Public ReadOnly Property Row As DataRow
        Public Sub New(ByVal r As DataRow)
            Row = r
        End Sub
    End Class

    ''' <summary>The OLAP cube over a DataTable.</summary>
    Partial Public Class TOLAPCube
        Inherits System.ComponentModel.Component

        Public ReadOnly Property Measures As New TCubeMeasures
        Public ReadOnly Property Dimensions As New TCubeDimensions
        Public Event OnCalculateField(ByVal Sender As Object, ByVal e As TCalculateFieldArgs)
        Friend Event StructureChanged As EventHandler

        Private objDataSource As Object
        Private blnActive As Boolean
        Private tblActive As DataTable

        Public Property DataSource As Object
            Get
                Return objDataSource
            End Get
            Set(value As Object)
                objDataSource = value
                tblActive = Nothing
                If value Is Nothing Then
                    Measures.Clear()
                    Dimensions.Clear()
                    blnActive = False
                    RaiseEvent StructureChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        ''' <summary>The table the cube reads (DataSource, or the table of its first measure).</summary>
        Public ReadOnly Property Table As DataTable
            Get
                If TypeOf objDataSource Is DataTable Then Return DirectCast(objDataSource, DataTable)
                If TypeOf objDataSource Is DataSet AndAlso DirectCast(objDataSource, DataSet).Tables.Count > 0 Then Return DirectCast(objDataSource, DataSet).Tables(0)
                If Measures.Count > 0 Then Return Measures(0).Table
                Return Nothing
            End Get
        End Property

        ''' <summary>The rows the grids and charts read while the cube is active: the table itself, or
        ''' (with calculated measures) the copy of it that holds their columns.</summary>
        Friend ReadOnly Property ActiveTable As DataTable
            Get
                If tblActive IsNot Nothing Then Return tblActive
                Return Table
            End Get
        End Property

        ''' <summary>Activating computes the calculated fields and tells the grids and charts bound to
        ''' the cube to rebuild.</summary>
        Public Property Active As Boolean
            Get
                Return blnActive
            End Get
            Set(value As Boolean)
                If value AndAlso Table Is Nothing Then Throw New InvalidOperationException("The cube has no data source.")
                blnActive = value
                tblActive = Nothing
                If value Then CalculateFields()
                RaiseEvent StructureChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>With calculated measures, copies the table, adds their columns to the copy and
        ''' lets the OnCalculateField handler fill them row by row; the caller's table is left as it is.</summary>
        Private Sub CalculateFields()
            If Not Measures.Any(Function(m) m.IsCalculated) Then Return
            Dim tbl As DataTable = Table.Copy()
            For Each m As TCubeMeasure In Measures
                If m.IsCalculated AndAlso Not tbl.Columns.Contains(m.SourceColumn) Then tbl.Columns.Add(m.SourceColumn, If(m.CalculatedType, GetType(Double)))
            Next
            For Each r As DataRow In tbl.Rows
                If r.RowState <> DataRowState.Deleted Then RaiseEvent OnCalculateField(Me, New TCalculateFieldArgs(r))
            Next
            tblActive = tbl
        End Sub

        Private Function CheckColumn(ByVal tbl As DataTable, ByVal strColumn As String) As DataTable
            If tbl Is Nothing Then tbl = Table
            If tbl Is Nothing Then Throw New ArgumentNullException("table")
            If Not tbl.Columns.Contains(strColumn) Then Throw New ArgumentException("Column '" & strColumn & "' is not in the table '" & tbl.TableName & "'.")
            Return tbl
        End Function

        Public Function AddMeasure(ByVal tbl As DataTable, ByVal strColumn As String, ByVal strDisplayName As String) As TCubeMeasure
            tbl = CheckColumn(tbl, strColumn)
            Dim m As New TCubeMeasure With {.DisplayName = strDisplayName, .SourceColumn = strColumn, .Table = tbl}
            If objDataSource Is Nothing Then objDataSource = tbl
            Measures.Add(m)
            Return m
        End Function

        ''' <summary>A measure of the given type whose values come from the OnCalculateField handler
        ''' when the cube is activated; its column is made in the cube's copy of the table only.</summary>
        Public Function AddCalculatedMeasure(ByVal tbl As DataTable, ByVal tType As Type, ByVal strDisplayName As String) As TCubeMeasure
            If tbl Is Nothing Then tbl = Table
            If tbl Is Nothing Then Throw New ArgumentNullException("tbl")
            Dim m As New TCubeMeasure With {.DisplayName = strDisplayName, .SourceColumn = strDisplayName, .Table = tbl, .IsCalculated = True, .CalculatedType = tType}
            If objDataSource Is Nothing Then objDataSource = tbl
            Measures.Add(m)
            Return m
        End Function

        Private Function GetDimension(ByVal strName As String) As TCubeDimension
            Dim d As TCubeDimension = Dimensions.Find(strName)
            If d Is Nothing Then
                d = New TCubeDimension With {.DisplayName = strName}
                Dimensions.Add(d)
            End If
            Return d
        End Function

        ''' <summary>A dimension (hierarchies are added to it by name).</summary>
        Public Function AddDimension(ByVal strName As String) As TCubeDimension
            Return GetDimension(strName)
        End Function

        Private Function AddHier(ByVal h As TCubeHierarchy) As TCubeHierarchy
            If objDataSource Is Nothing AndAlso h.Table IsNot Nothing Then objDataSource = h.Table
            GetDimension(h.DimensionName).Hierarchies.Add(h)
            Return h
        End Function

        ''' <summary>A hierarchy whose members are the values of a column.</summary>
        Public Function AddHierarchy(ByVal strDimension As String, ByVal tbl As DataTable, ByVal strColumn As String, ByVal strSortColumn As String, ByVal strDisplayName As String) As TCubeHierarchy
            tbl = CheckColumn(tbl, strColumn)
            Return AddHier(New TCubeHierarchy With {.DimensionName = strDimension, .DisplayName = strDisplayName, .SourceColumn = strColumn, .Table = tbl})
        End Function

        ''' <summary>A hierarchy whose members are a date part of a column.</summary>
        Public Function AddBIHierarchy(ByVal strDimension As String, ByVal tbl As DataTable, ByVal strDisplayName As String, ByVal strColumn As String, ByVal enType As TBIMembersType) As TCubeHierarchy
            tbl = CheckColumn(tbl, strColumn)
            Return AddHier(New TCubeHierarchy With {.DimensionName = strDimension, .DisplayName = strDisplayName, .SourceColumn = strColumn, .Table = tbl, .BIType = enType})
        End Function

        ''' <summary>A drill-down hierarchy made of the given hierarchies, top level first.</summary>
        Public Function MakeUpCompositeHierarchy(ByVal strDimension As String, ByVal strDisplayName As String, ByVal arrLevels As TCubeHierarchy()) As TCubeHierarchy
            Dim h As New TCubeHierarchy With {.DimensionName = strDimension, .DisplayName = strDisplayName}
            For Each l As TCubeHierarchy In arrLevels
                If l Is Nothing Then Throw New ArgumentNullException("arrLevels")
                h.Levels.Add(l)
                h.Table = l.Table
            Next
            Return AddHier(h)
        End Function

        Public Function MakeUpCompositeHierarchy(ByVal strDimension As String, ByVal strDisplayName As String, ByVal arrLevelNames As String()) As TCubeHierarchy
            Dim arr As New List(Of TCubeHierarchy)
            For Each s As String In arrLevelNames
                Dim l As TCubeHierarchy = Dimensions.FindHierarchy(s)
                If l Is Nothing Then Throw New ArgumentException("Hierarchy '" & s & "' is not in the cube.")
                arr.Add(l)
            Next
            Return MakeUpCompositeHierarchy(strDimension, strDisplayName, arr.ToArray())
        End Function

#Region "Cube files"
        Public Sub SaveCompressed(ByVal strPath As String)
            Using fs As New FileStream(strPath, FileMode.Create), gz As New GZipStream(fs, CompressionMode.Compress)
                WriteCube(gz)
            End Using
        End Sub

        Public Sub SaveUncompressed(ByVal strPath As String)
            Using fs As New FileStream(strPath, FileMode.Create)
                WriteCube(fs)
            End Using
        End Sub

        Private Sub WriteCube(ByVal s As Stream)
            Dim tbl As DataTable = ActiveTable
            If tbl Is Nothing Then Throw New InvalidOperationException("The cube has no data.")
            If tbl.TableName = "" Then tbl.TableName = "Table"
            Dim xs As New XmlWriterSettings With {.Indent = True}
            Using w As XmlWriter = XmlWriter.Create(s, xs)
                w.WriteStartElement("OLAPCube")
                w.WriteStartElement("Measures")
                For Each m As TCubeMeasure In Measures
                    w.WriteStartElement("Measure")
                    w.WriteAttributeString("DisplayName", m.DisplayName)
                    w.WriteAttributeString("Column", m.SourceColumn)
                    w.WriteAttributeString("Function", m.AggregateFunction.ToString())
                    w.WriteAttributeString("Format", m.DefaultFormat)
                    w.WriteAttributeString("Calculated", m.IsCalculated.ToString())
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteStartElement("Dimensions")
                For Each d As TCubeDimension In Dimensions
                    w.WriteStartElement("Dimension")
                    w.WriteAttributeString("DisplayName", d.DisplayName)
                    For Each h As TCubeHierarchy In d.Hierarchies
                        w.WriteStartElement("Hierarchy")
                        w.WriteAttributeString("DisplayName", h.DisplayName)
                        If h.IsComposite Then
                            w.WriteAttributeString("Levels", String.Join(vbTab, h.Levels.Select(Function(l) l.DisplayName)))
                        Else
                            w.WriteAttributeString("Column", h.SourceColumn)
                            If h.BIType.HasValue Then w.WriteAttributeString("BIType", h.BIType.Value.ToString())
                        End If
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                Dim sw As New StringWriter
                tbl.WriteXml(sw, XmlWriteMode.WriteSchema)
                w.WriteElementString("Data", sw.ToString())
                w.WriteEndElement()
            End Using
        End Sub

        ''' <summary>Loads a cube file written by SaveCompressed or SaveUncompressed.</summary>
        Public Sub Load(ByVal strPath As String)
            Dim bytes As Byte() = File.ReadAllBytes(strPath)
            Dim s As Stream = New MemoryStream(bytes)
            If bytes.Length > 2 AndAlso bytes(0) = &H1F AndAlso bytes(1) = &H8B Then s = New GZipStream(s, CompressionMode.Decompress)
            Dim doc As New XmlDocument
            doc.Load(s)
            Dim root As XmlElement = doc.DocumentElement
            If root Is Nothing OrElse root.Name <> "OLAPCube" Then Throw New InvalidDataException("'" & strPath & "' is not an offline cube file.")
            Dim tbl As New DataTable
            tbl.ReadXml(New StringReader(root.SelectSingleNode("Data").InnerText))
            Measures.Clear()
            Dimensions.Clear()
            objDataSource = tbl
            tblActive = Nothing
            For Each e As XmlElement In root.SelectNodes("Measures/Measure")
                Dim m As TCubeMeasure
                If e.GetAttribute("Calculated") = "True" AndAlso Not tbl.Columns.Contains(e.GetAttribute("Column")) Then
                    m = AddCalculatedMeasure(tbl, GetType(Double), e.GetAttribute("DisplayName"))
                Else
                    m = AddMeasure(tbl, e.GetAttribute("Column"), e.GetAttribute("DisplayName"))
                End If
                m.AggregateFunction = CType([Enum].Parse(GetType(TFunction), e.GetAttribute("Function")), TFunction)
                m.DefaultFormat = e.GetAttribute("Format")
                m.IsCalculated = (e.GetAttribute("Calculated") = "True")
            Next
            For Each de As XmlElement In root.SelectNodes("Dimensions/Dimension")
                For Each e As XmlElement In de.SelectNodes("Hierarchy")
                    If e.HasAttribute("Levels") Then
                        MakeUpCompositeHierarchy(de.GetAttribute("DisplayName"), e.GetAttribute("DisplayName"), e.GetAttribute("Levels").Split(CChar(vbTab)))
                    ElseIf e.HasAttribute("BIType") Then
                        AddBIHierarchy(de.GetAttribute("DisplayName"), tbl, e.GetAttribute("DisplayName"), e.GetAttribute("Column"), CType([Enum].Parse(GetType(TBIMembersType), e.GetAttribute("BIType")), TBIMembersType))
                    Else
                        AddHierarchy(de.GetAttribute("DisplayName"), tbl, e.GetAttribute("Column"), "", e.GetAttribute("DisplayName"))
                    End If
                Next
            Next
        End Sub
#End Region

    End Class

End Namespace
