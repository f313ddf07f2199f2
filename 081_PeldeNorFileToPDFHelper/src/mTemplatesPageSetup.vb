' Turns a stored integer paper-size index into its paper name using a fixed table.
Imports SelectPdf

Public Module mTemplatesPageSetup
    ''' <summary>
    ''' Only the ten listed indexes have names. For example, 7 gives "A4" and 19 gives "Ledger",
    ''' while any other value, such as 3 or 0, returns "".
    ''' </summary>
    Public Function GetPaperSizeNameFromIndex(intPaperSize As Integer) As String
        Dim strPaperSize As String = ""

        Select Case intPaperSize
            Case 2
                strPaperSize = "Letter"
            Case 19
                strPaperSize = "Ledger"
            Case 4
                strPaperSize = "Legal"
            Case 6
                strPaperSize = "A3"
            Case 7
                strPaperSize = "A4"
            Case 9
                strPaperSize = "A5"
            Case 10
                strPaperSize = "B4"
            Case 11
                strPaperSize = "B5"
            Case 20
                strPaperSize = "Note"
            Case 1
                strPaperSize = "11x7"
            Case Else
                strPaperSize = ""
        End Select
        Return strPaperSize
    End Function

End Module
