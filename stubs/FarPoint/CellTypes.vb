' Stand-in for FarPoint Spread cell types (FarPoint.Win.Spread.CellType): each says how a cell's
' value is shown and edited; FpSpread turns it into the matching DataGridView cell.
Namespace FarPoint.Win.Spread.CellType

    Public Interface ICellType
        Function Format(ByVal v As Object) As String
        Function Parse(ByVal s As String) As Object
    End Interface

    Public Class BaseCellType
        Implements ICellType
        Public Overridable Function Format(ByVal v As Object) As String Implements ICellType.Format
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return Convert.ToString(v)
        End Function
        Public Overridable Function Parse(ByVal s As String) As Object Implements ICellType.Parse
            Return s
        End Function
    End Class

    Public Class TextCellType
        Inherits BaseCellType
        Public Property Multiline As Boolean
        Public Property MaxLength As Integer = 255
        Public Property WordWrap As Boolean
        Public Property [ReadOnly] As Boolean
        Public Property PasswordChar As Char
    End Class

    Public Class RichTextCellType
        Inherits TextCellType
        Public Property ScrollBars As RichTextBoxScrollBars
        Public Sub New()
            MaxLength = 32000
        End Sub
        ''' <summary>Opens a window to edit the current cell's text.</summary>
        Public Sub ShowSubEditor()
            Dim sp As FpSpread = FpSpread.LastFocused
            If sp Is Nothing OrElse sp.ActiveSheet Is Nothing Then Exit Sub
            Dim sh As SheetView = sp.ActiveSheet
            Using f As New Form With {.Text = "Edit", .Width = 500, .Height = 350, .StartPosition = FormStartPosition.CenterParent}
                Dim rtb As New RichTextBox With {.Dock = DockStyle.Fill, .Text = sh.GetText(sh.ActiveRowIndex, sh.ActiveColumnIndex), .MaxLength = MaxLength, .ScrollBars = ScrollBars}
                Dim ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                f.Controls.Add(rtb) : f.Controls.Add(ok) : f.AcceptButton = ok
                If f.ShowDialog() = DialogResult.OK Then sh.SetText(sh.ActiveRowIndex, sh.ActiveColumnIndex, rtb.Text)
            End Using
        End Sub
    End Class

    Public Class NumberCellType
        Inherits BaseCellType
        Public Property DecimalPlaces As Integer = 2
        Public Property MinimumValue As Double = -99999999999999.0
        Public Property MaximumValue As Double = 99999999999999.0
        Public Property ShowSeparator As Boolean
        Public Overrides Function Format(ByVal v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) OrElse Convert.ToString(v) = "" Then Return ""
            Dim d As Double
            If Not Double.TryParse(Convert.ToString(v), d) Then Return Convert.ToString(v)
            Return d.ToString(If(ShowSeparator, "N", "F") & DecimalPlaces)
        End Function
        Public Overrides Function Parse(ByVal s As String) As Object
            Dim d As Double
            If Double.TryParse(s, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, d) Then Return d
            Return If(s = "", Nothing, s)
        End Function
    End Class

    Public Class CurrencyCellType
        Inherits NumberCellType
        Public Overrides Function Format(ByVal v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) OrElse Convert.ToString(v) = "" Then Return ""
            Dim d As Double
            If Not Double.TryParse(Convert.ToString(v), d) Then Return Convert.ToString(v)
            Return d.ToString("C" & DecimalPlaces)
        End Function
    End Class

    Public Class PercentCellType
        Inherits NumberCellType
    End Class

    Public Class DateTimeCellType
        Inherits BaseCellType
        Public Property DateTimeFormat As DateTimeFormat = DateTimeFormat.ShortDate
        Public Property UserDefinedFormat As String = ""
        Public Property CalendarSurroundingDaysColor As Color = Color.Gray
        Public Overrides Function Format(ByVal v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) OrElse Convert.ToString(v) = "" Then Return ""
            Dim d As Date
            If TypeOf v Is Date Then d = CDate(v) Else If Not Date.TryParse(Convert.ToString(v), d) Then Return Convert.ToString(v)
            Select Case DateTimeFormat
                Case DateTimeFormat.LongDate : Return d.ToLongDateString()
                Case DateTimeFormat.TimeOnly : Return d.ToShortTimeString()
                Case DateTimeFormat.ShortDateWithTime : Return d.ToShortDateString() & " " & d.ToShortTimeString()
                Case DateTimeFormat.UserDefined : Return d.ToString(UserDefinedFormat)
            End Select
            Return d.ToShortDateString()
        End Function
        Public Overrides Function Parse(ByVal s As String) As Object
            Dim d As Date
            If Date.TryParse(s, d) Then Return d
            Return If(s = "", Nothing, s)
        End Function
    End Class

    Public Class CheckBoxCellType
        Inherits BaseCellType
        Public Property Caption As String = ""
        Public Property ThreeState As Boolean
        Public Overrides Function Format(ByVal v As Object) As String
            Return If(IsTrue(v), "True", "False")
        End Function
        Public Overrides Function Parse(ByVal s As String) As Object
            Return IsTrue(s)
        End Function
        Public Shared Function IsTrue(ByVal v As Object) As Boolean
            If v Is Nothing OrElse IsDBNull(v) Then Return False
            If TypeOf v Is Boolean Then Return CBool(v)
            Dim s As String = Convert.ToString(v).Trim()
            Dim d As Double
            If Double.TryParse(s, d) Then Return d <> 0
            Return String.Equals(s, "True", StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    Public Class ButtonCellType
        Inherits BaseCellType
        Public Property Text As String = ""
        Public Property ButtonColor As Color = SystemColors.Control
        Public Property TextDown As String = ""
        Public Property Picture As Image
    End Class

    Public Class ComboBoxCellType
        Inherits BaseCellType
        Public Property Items As String() = New String() {}
        Public Property ItemData As String() = New String() {}
        Public Property Editable As Boolean
        Public Property MaxDrop As Integer = 8
        Public Property ListWidth As Integer
        Public Property ListControl As Control
        Public Property EditorValue As Integer
        Public Property AutoSearch As Integer
    End Class

    ''' <summary>A colour cell: the value is a Color, shown as a swatch; a click opens the colour
    ''' dialog.</summary>
    Public Class ColorPickerCellType
        Inherits BaseCellType
        Public Property Style As ColorPickerStyle
        Public Property AllowFullOpen As Boolean = True
        Public Property AnyColor As Boolean
        Public Property Caption As String = ""
        Public Property CustomColors As Integer()
        Public Property DropDown As Boolean
        Public Property FullOpen As Boolean
        Public Property SolidColorOnly As Boolean
        Public Property UnknownText As String = ""
        Public Property UnknownTextStyle As UnknownTextStyle
        Public Overrides Function Format(ByVal v As Object) As String
            If TypeOf v Is Color Then
                Dim c As Color = DirectCast(v, Color)
                Return If(c.IsNamedColor, c.Name, ColorTranslator.ToHtml(c))
            End If
            If v Is Nothing OrElse IsDBNull(v) Then Return If(UnknownTextStyle = UnknownTextStyle.EmptyCell, "", UnknownText)
            Return Convert.ToString(v)
        End Function
        Public Overrides Function Parse(ByVal s As String) As Object
            If s = "" Then Return Nothing
            Try
                Return ColorTranslator.FromHtml(s)
            Catch ex As Exception
                Return s
            End Try
        End Function
    End Class

End Namespace
