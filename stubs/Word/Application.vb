' Stand-in for Microsoft Word's automation object model (Word.Application, reached late-bound through
' CreateObject("Word.Application[.16]") or as Microsoft.Office.Interop.Word.Application). Only the
' members the parts call. Documents are opened from files; saving or exporting them in another format
' (PDF, DOCX, DOC, RTF, HTML, text) hands on to LibreOffice (see LibreOffice.vb).
Imports System.Runtime.InteropServices

<ProgId("Word.Application")>
<ComVisible(True)>
Public Class Application

    Friend objLibreOffice As New LibreOffice
    Private objDocuments As Documents

    Public Sub New()
        objDocuments = New Documents(Me)
    End Sub

    ''' <summary>Major.minor as Word 2016 and later report it.</summary>
    Public ReadOnly Property Version As String
        Get
            Return "16.0"
        End Get
    End Property

    Public Property Visible As Boolean = False
    Public Property DisplayAlerts As Integer = -1
    Public Property ScreenUpdating As Boolean = True

    Public ReadOnly Property Documents As Documents
        Get
            Return objDocuments
        End Get
    End Property

    Public ReadOnly Property ActiveDocument As Document
        Get
            If objDocuments.Count = 0 Then Throw New COMException("This command is not available because no document is open.", &H800A1066)
            Return objDocuments.Item(objDocuments.Count)
        End Get
    End Property

    ''' <summary>Closes every open document (without saving) and ends the host.</summary>
    Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing, Optional ByVal RouteDocument As Object = Nothing)
        For Each objDoc As Document In objDocuments.ToArray()
            objDoc.Close(SaveChanges)
        Next
        objLibreOffice.Close()
    End Sub
End Class

''' <summary>The version-dependent ProgId that Word 2016 and later register.</summary>
<ProgId("Word.Application.16")>
<ComVisible(True)>
Public Class Application16
    Inherits Application
End Class
