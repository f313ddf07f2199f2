' Builds PDF output names and maps paper-size codes for SelectPdf. Both extension helpers trim the
' input and add ".pdf" unless it already ends with it in any letter case.
' EnsurePDFExtensionInFileNameOrPath then adds ".tmp" as well, giving a temporary name beside the
' final one from EnsurePDFExtension. GetImageSize turns an integer code into a PdfCustomPageSize,
' falling back to A4. Every routine passes runtime errors to subGlobalErrorHandler with its own
' procedure name.
Option Explicit On
Option Infer Off

Imports System.Runtime.InteropServices
Imports SelectPdf
Imports PeldeNor.FileToPDFHelper

''' <summary>
''' The extension check compares only the last Len(".pdf") = 4 characters of the lowercased, trimmed
''' input. A name shorter than four characters can never match, so it always gets ".pdf" added.
''' </summary>
Public Module mSupportingFunctions
    '********************************************************************************************************************************************
    ' Descending functions:
    '   - EnsurePDFExtensionInFileNameOrPath
    '********************************************************************************************************************************************
    Public Function EnsurePDFExtensionInFileNameOrPath(strFileName As String) As String
        ' 10:
        On Error GoTo ProcedureError
        ' 20:
        Dim strFullFilePath As String = Trim(strFileName)
        ' 30:
        Dim intPDFExtensionLength As Integer = 0
        ' 40:
        Dim strFilePathWithPDFExtension As String = ""
        ' 50:
        intPDFExtensionLength = Len(".pdf")
        ' 60:
        If Not StrComp(Right(LCase(strFullFilePath), intPDFExtensionLength), ".pdf") = 0 Then
            ' 70:
            strFilePathWithPDFExtension = strFullFilePath & ".pdf"
            ' 80:
        Else
            ' 90:
            strFilePathWithPDFExtension = strFullFilePath
            ' 100:
        End If
        ' 110:
        strFilePathWithPDFExtension = strFilePathWithPDFExtension & ".tmp"
        ' 120:
        Return strFilePathWithPDFExtension

' Example: " report " is trimmed to "report", lacks the extension and becomes "report.pdf.tmp".
' "report.PDF" already matches, so it becomes "report.PDF.tmp" with its case kept. An error jumps
' past the Return, so the function ends without assigning a path.
ProcedureError:
        ' 140: Error found, report error
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mSupportingFunctions.EnsurePDFExtensionInFileNameOrPath")
    End Function
    '********************************************************************************************************************************************
    ' Descending functions:
    '   - EnsurePDFExtension
    '********************************************************************************************************************************************
    Public Function EnsurePDFExtension(strFileName As String) As String
        ' 10:
        On Error GoTo ProcedureError
        ' 20:
        Dim strFullFilePath As String = Trim(strFileName)
        ' 30:
        Dim intPDFExtensionLength As Integer = 0
        ' 40:
        Dim strFilePathWithPDFExtension As String = ""
        ' 50:
        intPDFExtensionLength = Len(".pdf")
        ' 60:
        If Not StrComp(Right(LCase(strFullFilePath), intPDFExtensionLength), ".pdf") = 0 Then
            ' 70:
            strFilePathWithPDFExtension = strFullFilePath & ".pdf"
            ' 80:
        Else
            ' 90:
            strFilePathWithPDFExtension = strFullFilePath
            ' 100:
        End If
        ' 120:
        Return strFilePathWithPDFExtension

' Example: "report.PDF" is returned unchanged, keeping its upper-case extension, while "report"
' becomes "report.pdf". Unlike EnsurePDFExtensionInFileNameOrPath, no ".tmp" is added. On error
' the function ends without assigning a result.
ProcedureError:
        ' 140: Error found, report error
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mSupportingFunctions.EnsurePDFExtension")
    End Function
    '********************************************************************************************************************************************
    ' Descending functions:
    '********************************************************************************************************************************************
    Public Function GetImageSize(Optional intPaperSize As Integer = -2) As PdfCustomPageSize
        ' 10:
        On Error GoTo ProcedureError
        ' 20:
        Dim paperSize As PdfCustomPageSize
        ' 30:
        Select Case intPaperSize
            ' Codes must match exactly. The parameter default of -2, and any unlisted code such as
            ' 0 or 3, falls to Case Else and gives A4. Code 1 gives Letter11x17.
            Case 2 'Letter = 2,
                ' 40:
                paperSize = PdfCustomPageSize.Letter
                ' 70:
            Case 19 'Ledger = 19,
                ' 80:
                paperSize = PdfCustomPageSize.Ledger
                ' 90:
            Case 4 'Legal = 4,
                ' 100:
                paperSize = PdfCustomPageSize.Legal
                ' 130:
            Case 6 'A3 = 6,
                ' 140:
                paperSize = PdfCustomPageSize.A3
                ' 150:
            Case 7 'A4 = 7,
                ' 160:
                paperSize = PdfCustomPageSize.A4
                ' 170:
            Case 9 'A5 = 9,
                ' 180:
                paperSize = PdfCustomPageSize.A5
                ' 190:
            Case 10 'B4 = 10,
                ' 200:
                paperSize = PdfCustomPageSize.B4
                ' 210:
            Case 11 'B5 = 11,
                ' 220:
                paperSize = PdfCustomPageSize.B5
                ' 230:
            Case 20 'Note = 20,
                ' 240:
                paperSize = PdfCustomPageSize.Note
                ' 250:
            Case 1 'Tabloid = 1,
                ' 260:
                paperSize = PdfCustomPageSize.Letter11x17
                ' 270:
            Case Else
                ' 280: This defaults to A4
                paperSize = PdfCustomPageSize.A4
                ' 290:
        End Select
        ' 300:
        Return paperSize

' An error jumps here past the Return, so the function ends without handing back an assigned page
' size.
ProcedureError:
        ' 320: Error found, report error
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mSupportingFunctions.GetImageSize")
    End Function
End Module
