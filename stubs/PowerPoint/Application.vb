' Stand-in for Microsoft PowerPoint's automation object model (PowerPoint.Application, reached late-bound
' through CreateObject("PowerPoint.Application[.16]")). Only the members the parts call: presentations
' are opened from files and saved as PDF (or another format) by LibreOffice Impress (../Word/LibreOffice.vb).
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("PowerPoint.Application")>
<ComVisible(True)>
Public Class Application

    Friend objLibreOffice As New LibreOffice
    Private ReadOnly objPresentations As Presentations

    Public Sub New()
        objPresentations = New Presentations(Me)
    End Sub

    Public ReadOnly Property Version As String
        Get
            Return "16.0"
        End Get
    End Property

    Public Property Visible As Integer = 0
    Public Property DisplayAlerts As Integer = 1

    Public ReadOnly Property Presentations As Presentations
        Get
            Return objPresentations
        End Get
    End Property

    Public Sub Quit()
        For Each objPres As Presentation In objPresentations.ToArray()
            objPres.Close()
        Next
        objLibreOffice.Close()
    End Sub
End Class

<ProgId("PowerPoint.Application.16")>
<ComVisible(True)>
Public Class Application16
    Inherits Application
End Class

Public Class Presentations
    Implements IEnumerable

    Private ReadOnly objApp As Application
    Private ReadOnly lst As New List(Of Presentation)

    Friend Sub New(ByVal app As Application)
        objApp = app
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return lst.Count
        End Get
    End Property

    ''' <summary>Opens a presentation file (pptx, ppt, odp…); a missing file raises an error.</summary>
    Public Function Open(ByVal FileName As String, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Untitled As Object = Nothing,
                         Optional ByVal WithWindow As Object = Nothing) As Presentation
        Dim strFile As String = LibreOffice.NativePath(FileName)
        If Not File.Exists(strFile) Then Throw New COMException("PowerPoint can't open " & FileName & ".", &H80004005)
        Dim objPres As New Presentation(objApp, Me, Path.GetFullPath(strFile))
        lst.Add(objPres)
        Return objPres
    End Function

    Friend Sub Remove(ByVal p As Presentation)
        lst.Remove(p)
    End Sub

    Friend Function ToArray() As Presentation()
        Return lst.ToArray()
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return lst.ToArray().GetEnumerator()
    End Function
End Class

Public Class Presentation
    Private ReadOnly objApp As Application
    Private ReadOnly objOwner As Presentations
    Private ReadOnly strFullName As String

    Friend Sub New(ByVal app As Application, ByVal owner As Presentations, ByVal strFile As String)
        objApp = app
        objOwner = owner
        strFullName = strFile
    End Sub

    Public ReadOnly Property FullName As String
        Get
            Return strFullName
        End Get
    End Property

    Public Property Saved As Integer = -1

    ''' <summary>FileFormat 32 (ppSaveAsPDF) writes a PDF; 24 pptx, 1 ppt, 35 odp; left out: by extension.</summary>
    Public Sub SaveAs(ByVal FileName As String, Optional ByVal FileFormat As Object = Nothing, Optional ByVal EmbedTrueTypeFonts As Object = Nothing)
        Dim intFormat As Integer
        If LibreOffice.IsGiven(FileFormat) Then
            intFormat = CInt(FileFormat)
        Else
            Select Case Path.GetExtension(LibreOffice.NativePath(FileName)).ToLowerInvariant()
                Case ".pdf" : intFormat = 32
                Case ".ppt" : intFormat = 1
                Case ".odp" : intFormat = 35
                Case Else : intFormat = 24
            End Select
        End If
        Dim strFilter As String
        Select Case intFormat
            Case 32 : strFilter = LibreOffice.PdfFilter("impress", False)
            Case 24, 11 : strFilter = "pptx:Impress MS PowerPoint 2007 XML"
            Case 1 : strFilter = "ppt:MS PowerPoint 97"
            Case 35 : strFilter = "odp:impress8"
            Case Else
                Throw New COMException("The file format is not supported: " & intFormat, &H80004005)
        End Select
        objApp.objLibreOffice.Convert(strFullName, FileName, strFilter)
        Saved = -1
    End Sub

    Public Sub Close()
        objOwner.Remove(Me)
    End Sub
End Class
