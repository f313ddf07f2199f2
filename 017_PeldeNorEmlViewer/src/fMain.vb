' Partial Windows Forms class for the main window, holding its WithEvents controls (menu items, an
' email context menu, a CC text box and a settings button) plus private state for the selected
' email, list sorting and loading. The constructor builds the controls through
' InitializeComponent, and Dispose releases the component container before the base form.
Option Explicit On
Option Infer Off

Imports GemBox.Document
Imports GemBox.Email
Imports System.ComponentModel
Imports System.Security.Permissions


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripMenuItem10 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem12 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsEmail As Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportAsPDFToolStripMenuItem2 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem19 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWordDocumentFormatDOCXToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsWordDocumentFormatDOCXToolStripMenuItem1 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbCC As Windows.Forms.TextBox
    Friend WithEvents cmdSettings As Windows.Forms.Button

    ''' <summary>
    ''' Typed as Object, so any kind of email object can be held here, and it stays Nothing until a
    ''' selection is stored.
    ''' </summary>
    Private objSelectedEmail As Object = Nothing

#Region "   Sort Private Events                                                                 "
    ' Private to this class, because defined within a form.
    Private m_SortingColumn As ColumnHeader = Nothing

#End Region

#Region "   Private class variables"

    ''' <summary>
    ''' Starts False each time the form is created.
    ''' </summary>
    Private blnCancelLoading As Boolean = False
    Private Sql As String = ""
    Private hitItem As ListViewItem = Nothing


    Private blnFinishedLoading As Boolean = False
    ''' <summary>
    ''' Empty until a temporary file path is stored.
    ''' </summary>
    Dim strSelectedTempMsgFile As String = ""

#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents controls exist before any handler or
    ''' code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form's Dispose run even if disposing the container throws.
        Try
            ' When disposing is False, the container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
