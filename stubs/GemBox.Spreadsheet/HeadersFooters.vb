' Stand-in for GemBox.Spreadsheet's sheet headers and footers (the printed page's left, center and
' right sections), added for 062 GmailToPdf. Hands on to NPOI's sheet Header and Footer.
Imports NPOI.SS.UserModel

Namespace GemBox.Spreadsheet

    Public Class HeaderFooterSection
        Private ReadOnly _hf As IHeaderFooter
        Private ReadOnly _which As Integer
        Friend Sub New(ByVal hf As IHeaderFooter, ByVal which As Integer)
            _hf = hf
            _which = which
        End Sub
        Public Property Content As String
            Get
                Select Case _which
                    Case 0 : Return _hf.Left
                    Case 1 : Return _hf.Center
                    Case Else : Return _hf.Right
                End Select
            End Get
            Set(value As String)
                Select Case _which
                    Case 0 : _hf.Left = value
                    Case 1 : _hf.Center = value
                    Case Else : _hf.Right = value
                End Select
            End Set
        End Property
    End Class

    Public Class HeaderFooterPage
        Private ReadOnly _hf As IHeaderFooter
        Friend Sub New(ByVal hf As IHeaderFooter)
            _hf = hf
        End Sub
        Public ReadOnly Property LeftSection As HeaderFooterSection
            Get
                Return New HeaderFooterSection(_hf, 0)
            End Get
        End Property
        Public ReadOnly Property CenterSection As HeaderFooterSection
            Get
                Return New HeaderFooterSection(_hf, 1)
            End Get
        End Property
        Public ReadOnly Property RightSection As HeaderFooterSection
            Get
                Return New HeaderFooterSection(_hf, 2)
            End Get
        End Property
    End Class

    Public Class HeaderFooterPages
        Private ReadOnly _sheet As ISheet
        Friend Sub New(ByVal sheet As ISheet)
            _sheet = sheet
        End Sub
        Public ReadOnly Property Header As HeaderFooterPage
            Get
                Return New HeaderFooterPage(_sheet.Header)
            End Get
        End Property
        Public ReadOnly Property Footer As HeaderFooterPage
            Get
                Return New HeaderFooterPage(_sheet.Footer)
            End Get
        End Property
    End Class

    Public Class SheetHeadersFooters
        Private ReadOnly _sheet As ISheet
        Friend Sub New(ByVal sheet As ISheet)
            _sheet = sheet
        End Sub
        Public ReadOnly Property DefaultPage As HeaderFooterPages
            Get
                Return New HeaderFooterPages(_sheet)
            End Get
        End Property
    End Class

    Partial Public Class ExcelWorksheet
        Public ReadOnly Property HeadersFooters As SheetHeadersFooters
            Get
                Return New SheetHeadersFooters(Sheet)
            End Get
        End Property
    End Class

End Namespace
