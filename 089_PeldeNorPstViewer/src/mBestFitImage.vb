' Converts an integer paper-size code into a GemBox.Document PaperType, falling back to A4 for
' unknown codes. Option Strict Off lets the Integer working variable hold enum values and be
' returned as PaperType without explicit casts.
Option Strict Off
Option Explicit On

Imports GemBox.Document


Public Module mBestFitImage
    Public Function GetPdfPageSize_GemBoxLib(intPaperSize As Integer) As GemBox.Document.PaperType
10:     On Error GoTo PROC_ERR
20:     Dim intPaperType As Integer
30:     Select Case intPaperSize
            Case 0  'Letter
40:             intPaperType = PaperType.Letter
            Case 1  'legal
60:             intPaperType = PaperType.Legal
            Case 2 'A2
80:             intPaperType = PaperType.A2
            Case 3 'A3
100:            intPaperType = PaperType.A3
            Case 4 'A4
120:            intPaperType = PaperType.A4
            Case 5 'A5
140:            intPaperType = PaperType.A5
            Case 6 'A6
160:            intPaperType = PaperType.A6
            Case 7 'B4
180:            intPaperType = PaperType.B4
            ' Codes 8 and 9 cast raw numbers to PaperType instead of naming an enum member.
            Case 8
200:            intPaperType = CType(34, PaperType)
            Case 9
220:            intPaperType = CType(17, PaperType)
            ' Any unlisted code, such as -1 or 10, yields A4.
            Case Else
240:            intPaperType = PaperType.A4
        End Select
260:    GetPdfPageSize_GemBoxLib = intPaperType
270:    Exit Function
' Erl() passes the numbered line that failed to the handler. The function then returns PaperType's
' default value, because no result was assigned.
PROC_ERR:
280:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSupportingFunctions.GetPdfPageSize_GemBoxLib")
    End Function

End Module
