' Holds the shared state of a PDF conversion run and the routine that shuts everything down.
' PDFParameters carries the job's settings, and dicFiles maps a key to the source, output and
' attachment paths of each file. subEnd then releases the global settings, Outlook, RDO, Word,
' PowerPoint and Excel in turn.
Imports System.IO
Imports System.Reflection
Imports [Select].Pdf

Public Module mMain
    Public Const TOOLBARNAME = "PDF Converter for Windows"
    ''' <summary>
    ''' This is a Structure, so copying it to another variable copies its fields; changes must be
    ''' made on this module field for other code to see them.
    ''' </summary>
    Public PDFParameters As New PDFparams


    Public Structure PDFparams
        Public blnContinue As Boolean
        Public dicFiles As Dictionary(Of String, cFileInfo)
        Public PDFExportMode As mGlobal.enPDFExportMode
        Public ZipFileName As String
        Public AttachToEmail As Boolean
        Public OnePDFName As String 'Single file path
        Public blnAppendToExistingPDF As Boolean
        Public ExistingPDFFile As String
        Public ParentPDFPath As String
        Public OutputFolderPath As String
        Public PDFWatermark As mSettings.sPDFWatermark
        Public PDFSecurity As mSettings.sPDFSecurity
        Public PDFBates As mSettings.sPDFBates
    End Structure
    Public Class cFileInfo
        Public SourceFile As String
        Public OutputFile As String
        Public AttachmentsFolder As String
        Public IsMsgEml As Boolean
        Public IsMsg As Boolean
        Public IsEml As Boolean
    End Class
    ''' <summary>
    ''' On Error Resume Next lets every later shutdown step run even if an earlier one fails.
    ''' </summary>
    Public Sub subEnd()
10:     On Error Resume Next
20:     objGlobalSettings = Nothing
30:     subKillOutlookObjects()
40:     subShutdownRdoSession() 'shutdown RDO
50:     ShutdownWord()
60:     ShutdownPowerPoint()
70:     ShutdownExcel()
80:     Err.Clear()
90:     Exit Sub
    End Sub
End Module
