''' <summary>
''' Translates in both directions between a position in a paper-size list, that entry's display text
''' and a numeric paper-size code. The index and text lookups agree on every entry, so index 6, text
''' "A4" and code 7 all mean the same size. Unknown input is handled differently by direction:
''' reading a size falls back to code 2, while turning a code back into a list position or text
''' gives 12 or an empty string.
''' </summary>
Public Module mSettings

    ''' <summary>
    ''' Positions 0 to 11 must follow the list order Letter, Tabloid, Ledger, Legal, Executive, A3,
    ''' A4, A5, B4, B5, Note, 11x17. Reordering that list means changing this table and
    ''' GetSelectedIndexFromPaperSize together.
    ''' </summary>
    Public Function GetWordPaperSizeFromSelectedIndex(ByVal intIndex As Integer) As Integer

        Select Case intIndex
            Case 0
                Return 2 'Letter
            Case 1
                Return 23 'Tabloid
            Case 2
                Return 19 'Ledger
            Case 3
                Return 4 'Legal
            Case 4
                Return 5 'Executive
            Case 5
                Return 6 'A3
            Case 6
                Return 7 'A4
            Case 7
                Return 9 'A5
            Case 8
                Return 10 'B4
            Case 9
                Return 11 'B5
            Case 10
                Return 20 'Note
            Case 11
                Return 1 '11x17

            ' A negative index or one above 11 yields 2, the code used for Letter.
            Case Else
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' Only the exact text of each entry matches. Any other string, including an empty one, yields
    ''' 2, as the index lookup does.
    ''' </summary>
    Public Function GetWordPaperSizeFromSelectedText(ByVal strSelectedText As String) As Integer

        Select Case strSelectedText
            Case "Letter"
                Return 2
            Case "Tabloid"
                Return 23
            Case "Ledger"
                Return 19
            Case "Legal"
                Return 4
            Case "Executive"
                Return 5
            Case "A3"
                Return 6
            Case "A4"
                Return 7
            Case "A5"
                Return 9
            Case "B4"
                Return 10
            Case "B5"
                Return 11
            Case "Note"
                Return 20
            Case "11x17"
                Return 1

            Case Else
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' Inverse of GetWordPaperSizeFromSelectedIndex: for example, code 9 gives index 7, and index 7
    ''' maps back to 9.
    ''' </summary>
    Public Function GetSelectedIndexFromPaperSize(ByVal intPaperSize As Integer) As Integer

        Select Case intPaperSize
            Case 2 'Letter
                Return 0
            Case 23
                Return 1
            Case 19
                Return 2
            Case 4
                Return 3
            Case 5
                Return 4
            Case 6
                Return 5
            Case 7
                Return 6
            Case 9
                Return 7
            Case 10
                Return 8
            Case 11
                Return 9
            Case 20
                Return 10
            Case 1
                Return 11

            ' An unmapped code gives 12, one past the last mapped position, rather than the Letter
            ' position 0.
            Case Else
                Return 12
        End Select
    End Function

    ''' <summary>
    ''' Inverse of GetWordPaperSizeFromSelectedText: for example, code 1 gives "11x17", which maps
    ''' back to 1.
    ''' </summary>
    Public Function GetSelectedTextFromPaperSize(ByVal intPaperSize As Integer) As String
        Dim strSelectedText As String = ""

        Select Case intPaperSize
            Case 2
                strSelectedText = "Letter"
            Case 23
                strSelectedText = "Tabloid"
            Case 19
                strSelectedText = "Ledger"
            Case 4
                strSelectedText = "Legal"
            Case 5
                strSelectedText = "Executive"
            Case 6
                strSelectedText = "A3"
            Case 7
                strSelectedText = "A4"
            Case 9
                strSelectedText = "A5"
            Case 10
                strSelectedText = "B4"
            Case 11
                strSelectedText = "B5"
            Case 20
                strSelectedText = "Note"
            Case 1
                strSelectedText = "11x17"

            ' Unmapped codes give an empty string, whereas the text-to-code direction always
            ' returns a code.
            Case Else
                strSelectedText = ""
        End Select

        Return strSelectedText
    End Function
End Module
