' Declares the designer-managed part of the main Windows form, with its control fields and some
' state fields that start empty or False. The constructor builds the form, and Dispose releases
' the designer's component container before the base form cleans up.
Imports System.Security.Cryptography
Imports GemBox.Email
Imports GemBox.Email.Mime
Imports System.Net.Mail
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Security.AccessControl
Imports Microsoft.Win32.SafeHandles
Imports System.Collections.Concurrent

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents RemoveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FBD As FolderBrowserDialog
    Friend WithEvents lblFoldersList As Label
    Friend WithEvents lblFolderName As Label
    Friend WithEvents cbRemove As Button
    Friend WithEvents cbUp As Button
    Friend WithEvents cbDown As Button
    Friend WithEvents lvMbox As ListView
    Friend WithEvents colFileName As ColumnHeader
    Friend WithEvents tbCC As TextBox

    Dim strTempSubFolder As String = ""

    Private m_SortingColumn As ColumnHeader = Nothing
    Private blnCancelLoading As Boolean = False

    Private Sql As String = ""
    Private hitItem As ListViewItem = Nothing

    Private blnFinishedLoading As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, when disposing is True, and
            ' only if the container was ever created. A finalizer call skips them.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running in Finally ensures the base form still disposes even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
