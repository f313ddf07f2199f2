' Designer half of the main window. A Dispose override releases the designer's component container
' before the base form. The form also exposes menu, toolbar, status, dialog and image-list
' controls through WithEvents fields, holds form-level state fields, and has a constructor that
' calls InitializeComponent.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.DateTime
Imports System.Diagnostics
Imports System.Math
Imports System.Object
Imports System.Runtime.InteropServices.Marshal

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Releases the container only on an explicit dispose; when disposing is False, the
            ' container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form still cleans up even if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in this class attach to these controls with Handles clauses.
    ''' </summary>
    Friend WithEvents SaveSelectedItemsToPDFInBulkToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveCheckedItemsToPDFInBulkToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveAllItemsOfTheFolderToPDFInBulkToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmsEmails As ContextMenuStrip
    Friend WithEvents SaveAsPDFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdClosePst As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents lblFilter As ToolStripStatusLabel
    Friend WithEvents FBD As FolderBrowserDialog
    Friend WithEvents il As ImageList

    ''' <summary>
    ''' Starts as Nothing, so code reading it must allow for no column being set yet.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader = Nothing
    Dim MouseDownPos As Point
    Dim blnFromInbox As Boolean = False
    Dim strTempSubFolder As String = ""
    Dim blnCancelLoading As Boolean = False
    Dim hitItem As ListViewItem = Nothing
    Dim blnFinishedLoading As Boolean = False
    Dim objSelectedNode As TreeNode
    Dim SelectedEmailFolderPath As String = ""
    Dim blnCancel As Boolean = False
    Dim strStoreID As String = ""

    ''' <summary>
    ''' The WithEvents control fields stay Nothing until something assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
