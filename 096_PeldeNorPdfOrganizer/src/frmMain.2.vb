Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    'Setting Class Level Variables

    'Set A Flag to Indicate if Changes were made or not
    Dim blnChangesMadeToPdf As Boolean = False
    Dim blnLoaded As Boolean = False
    'Setting a flag to indicate if the file is a temp file or not.
    Dim blnTempPdf As Boolean = False

    'Setting Counter To Keep track of total Attachments
    Dim intTotalAttachments As Integer = 0

    Dim OpenPassword As String = ""



    Dim intCurrentPageNumber As Integer = 0


    Dim strPdfFile As String = ""

    Dim intNewAttachmentsCount As Integer = 0

    Dim intTotalPdfPagesDoner As Integer = 0


    Dim strInsertFromSourceFile As String = ""

    Dim blnInsertFromLoading As Boolean = False



    Dim strLoadedPdfFile As String = ""

    Dim IndexToInsertStart As Integer = 0
    Dim strNewPdfFileToBeInserted As String = ""
    Dim strPdfFileToBeInsertedOpenPassword As String = ""
    Dim intTotalPdfPages As Integer = 0

    Dim intOriginalTotalPages As Integer = 0

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before any code touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form still disposes even if disposing the designer
        ' components throws.
        Try
            ' Managed components are released only on an explicit Dispose, not during
            ' finalization, when they may already be collected.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
