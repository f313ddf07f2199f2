''' <summary>
''' One named Bates numbering template: prefix, running number (start value and digits) and suffix,
''' stamped on every page at the chosen corner (mPDF.AddBatesToPdf). Stored in a list by cBates.
''' </summary>
Public Class cBate
    Public BatesTemplateName As String = ""
    Public strPrefix As String = ""
    Public strSuffix As String = ""
    Public intStartNumber As Integer = 1
    Public intDigits As Integer = 6
    Public intPlacement As enBatesPlacement = enBatesPlacement.BottomRight
    ''' <summary>The number the next page gets; AddBatesToPdf carries it on from file to file.</summary>
    Public intNextNumber As Integer = 0
End Class

''' <summary>
''' Holds the named Bates templates, keyed by template name, and turns them into one registry
''' string and back: fields joined by "|", templates by "&gt;".
''' </summary>
Public Class cBates
    Public dicList As New Generic.Dictionary(Of String, cBate)

    Public Function ToText() As String
10:     On Error GoTo Error_Handler
20:     Dim lst As New List(Of String)
30:     For Each b As cBate In dicList.Values
40:         lst.Add(b.BatesTemplateName & "|" & b.strPrefix & "|" & b.strSuffix & "|" & b.intStartNumber & "|" & b.intDigits & "|" & CInt(b.intPlacement))
50:     Next
60:     Return String.Join(">", lst)
Error_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cBates.ToText")
    End Function

    ''' <summary>Replaces the whole list; templates without a name are skipped, a repeated name keeps the first.</summary>
    Public Sub FromText(StringToParse As String)
10:     On Error GoTo Error_Handler
20:     dicList = New Generic.Dictionary(Of String, cBate)
30:     If fNZ(StringToParse, VariantType.Char) = "" Then Exit Sub
40:     For Each strItem As String In Split(StringToParse, ">")
50:         Dim strSplit() As String = Split(strItem, "|")
60:         If UBound(strSplit) < 5 Then Continue For
70:         Dim b As New cBate
80:         b.BatesTemplateName = strSplit(0)
90:         b.strPrefix = strSplit(1)
100:        b.strSuffix = strSplit(2)
110:        b.intStartNumber = CInt(Val(strSplit(3)))
120:        b.intDigits = CInt(Val(strSplit(4)))
130:        b.intPlacement = CInt(Val(strSplit(5)))
140:        If b.BatesTemplateName <> "" AndAlso Not dicList.ContainsKey(b.BatesTemplateName) Then dicList.Add(b.BatesTemplateName, b)
150:    Next
160:    Exit Sub
Error_Handler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cBates.FromText")
    End Sub

    Public Sub ToComboBox(ByRef cboList As System.Windows.Forms.ComboBox, Optional blnEmptyValue As Boolean = True)
10:     On Error GoTo Error_Handler
20:     cboList.Items.Clear()
30:     For Each b As cBate In dicList.Values
40:         cboList.Items.Add(b.BatesTemplateName)
50:     Next
60:     If blnEmptyValue Then cboList.Items.Add("")
70:     Exit Sub
Error_Handler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cBates.ToComboBox")
    End Sub

    Public Sub ToListBox(ByRef cboList As System.Windows.Forms.ListBox)
10:     On Error GoTo Error_Handler
20:     cboList.Items.Clear()
30:     For Each b As cBate In dicList.Values
40:         cboList.Items.Add(b.BatesTemplateName)
50:     Next
60:     Exit Sub
Error_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cBates.ToListBox")
    End Sub
End Class
