''' <summary>
''' One named watermark template: a text (one or more lines) or an image, drawn across each page of
''' the PDFs (mPDF.AddWatermarkToPdf). Stored in a list by cWatermarks.
''' </summary>
Public Class cWatermark
    Public TemplateName As String = ""
    Public WatermarkType As enWatermarkType = enWatermarkType.None
    Public watermarkText() As String = Nothing
    Public WatermarkImagePath As String = ""
    Public intFontSize As Integer = 48
    ''' <summary>Strength in percent (0-100): the text is drawn that much of the way from white to gray.</summary>
    Public intOpacity As Integer = 30
End Class

''' <summary>
''' Holds the named watermark templates, keyed by template name, and turns them into one registry
''' string and back: fields joined by "|", templates by "&gt;", text lines by "\n".
''' </summary>
Public Class cWatermarks
    Public dicList As New Generic.Dictionary(Of String, cWatermark)

    Public Function ToText() As String
10:     On Error GoTo Error_Handler
20:     Dim lst As New List(Of String)
30:     For Each w As cWatermark In dicList.Values
40:         lst.Add(w.TemplateName & "|" & CInt(w.WatermarkType) & "|" & If(w.watermarkText Is Nothing, "", String.Join("\n", w.watermarkText)) & "|" & w.WatermarkImagePath & "|" & w.intFontSize & "|" & w.intOpacity)
50:     Next
60:     Return String.Join(">", lst)
Error_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cWatermarks.ToText")
    End Function

    ''' <summary>Replaces the whole list; templates without a name are skipped, a repeated name keeps the first.</summary>
    Public Sub FromText(StringToParse As String)
10:     On Error GoTo Error_Handler
20:     dicList = New Generic.Dictionary(Of String, cWatermark)
30:     If fNZ(StringToParse, VariantType.Char) = "" Then Exit Sub
40:     For Each strItem As String In Split(StringToParse, ">")
50:         Dim strSplit() As String = Split(strItem, "|")
60:         If UBound(strSplit) < 5 Then Continue For
70:         Dim w As New cWatermark
80:         w.TemplateName = strSplit(0)
90:         w.WatermarkType = CInt(Val(strSplit(1)))
100:        w.watermarkText = If(strSplit(2) = "", Nothing, Split(strSplit(2), "\n"))
110:        w.WatermarkImagePath = strSplit(3)
120:        w.intFontSize = CInt(Val(strSplit(4)))
130:        w.intOpacity = CInt(Val(strSplit(5)))
150:        If w.TemplateName <> "" AndAlso Not dicList.ContainsKey(w.TemplateName) Then dicList.Add(w.TemplateName, w)
160:    Next
170:    Exit Sub
Error_Handler:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cWatermarks.FromText")
    End Sub

    ''' <summary>Lists the template names, then an empty entry when blnEmptyValue is True.</summary>
    Public Sub ToComboBox(ByRef cboList As System.Windows.Forms.ComboBox, Optional blnEmptyValue As Boolean = True)
10:     On Error GoTo Error_Handler
20:     cboList.Items.Clear()
30:     For Each w As cWatermark In dicList.Values
40:         cboList.Items.Add(w.TemplateName)
50:     Next
60:     If blnEmptyValue Then cboList.Items.Add("")
70:     Exit Sub
Error_Handler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cWatermarks.ToComboBox")
    End Sub

    Public Sub ToListBox(ByRef cboList As System.Windows.Forms.ListBox)
10:     On Error GoTo Error_Handler
20:     cboList.Items.Clear()
30:     For Each w As cWatermark In dicList.Values
40:         cboList.Items.Add(w.TemplateName)
50:     Next
60:     Exit Sub
Error_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cWatermarks.ToListBox")
    End Sub
End Class
