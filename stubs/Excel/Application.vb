' Stand-in for Microsoft Excel's automation object model (Excel.Application, reached late-bound through
' CreateObject("Excel.Application[.16]") or as Microsoft.Office.Interop.Excel.Application). Only the
' members the parts call. Workbooks are opened from files; exporting or saving them in another format
' hands on to LibreOffice Calc (see ../Word/LibreOffice.vb), with the page setup the caller gave.
Imports System.Runtime.InteropServices

<ProgId("Excel.Application")>
<ComVisible(True)>
Public Class Application

    Friend objLibreOffice As New LibreOffice
    Private ReadOnly objWorkbooks As Workbooks

    Public Sub New()
        objWorkbooks = New Workbooks(Me)
    End Sub

    Public ReadOnly Property Version As String
        Get
            Return "16.0"
        End Get
    End Property

    Public Property Visible As Boolean = False
    Public Property DisplayAlerts As Boolean = True
    Public Property ScreenUpdating As Boolean = True

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return objWorkbooks
        End Get
    End Property

    ''' <summary>Inches to points (72 a inch).</summary>
    Public Function InchesToPoints(ByVal Inches As Double) As Double
        Return Inches * 72.0
    End Function

    ''' <summary>Closes the open workbooks unsaved and ends the host.</summary>
    Public Sub Quit()
        For Each objBook As Workbook In objWorkbooks.ToArray()
            objBook.Close(False)
        Next
        objLibreOffice.Close()
    End Sub
End Class

''' <summary>The version-dependent ProgId that Excel 2016 and later register.</summary>
<ProgId("Excel.Application.16")>
<ComVisible(True)>
Public Class Application16
    Inherits Application
End Class
