' Declares form state for one part of a partial form class: a GemBox PDF document with a target
' index, a PDF waiting to be added, lists of new file paths and page numbers, a sorted collection,
' an add-documents form, and a user32 SendMessage import for scrolling.
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Delegate
Imports GemBox
Imports GemBox.Pdf
Imports GemBox.Pdf.Content
Imports GemBox.Pdf.Security
Imports GemBox.Spreadsheet
Imports GemBox.Presentation
Imports System.IO.Compression


Partial Public Class frmMain

#Region "Variables"

#End Region

#Region "Control Attachment Window"

#End Region

    Dim originalPdfDoc As GemBox.Pdf.PdfDocument
    Dim targetIndex As Integer


    Private objPdfFileTobeAdded As PdfDocument


#Region "ScrollBar Form EnableDisable Code"
    ''' <summary>
    ''' &amp;H115S is a Short literal that widens to Integer. Send it with SB_LINEUP or SB_LINEDOWN
    ''' as wParam to scroll a window one line.
    ''' </summary>
    Const WM_VSCROLL As Integer = &H115S
    Const SB_LINEUP As Integer = 0
    Const SB_LINEDOWN As Integer = 1

    ''' <summary>
    ''' Because SetLastError is True, Marshal.GetLastWin32Error can read the Win32 error after the
    ''' call returns.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SendMessage(hWnd As IntPtr, Msg As Integer, _
    wParam As IntPtr, lParam As IntPtr) As IntPtr

    End Function
#End Region

#Region "File Enumeration Declaration"
    Private dicItemsSorted As Collection

#End Region


    Private colNewFiles As List(Of String)
    Dim colNewPages As List(Of Integer)


    Private fInsertPages As frmAddOfficeDocs

End Class
