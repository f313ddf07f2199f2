' Holds the main window form's child controls, two background workers and its state flags, and
' handles construction and disposal. The constructor builds the controls through
' InitializeComponent, and Dispose releases the component container before handing off to the base
' form.
Imports PeldeNor.Common.AMT_FolderInfo
Imports GemBox.Email
Imports GemBox.Email.Imap
Imports PeldeNor.DB.SQLite
Imports PeldeNor.Common
Imports Newtonsoft.Json
Imports TreeView = System.Windows.Forms.TreeView

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Private MouseDownPos As Point
    Private blnFromInbox As Boolean = False
    Private strTempSubFolder As String = ""
    Dim blnCancelLoading As Boolean = False
    Private hitItem As ListViewItem = Nothing
    ''' <summary>
    ''' Handlers bound to a WithEvents field attach only once an object is assigned to it, so these
    ''' controls raise nothing until InitializeComponent runs.
    ''' </summary>
    Friend WithEvents cbRemove As Button
    Friend WithEvents cbDown As Button
    Friend WithEvents cbReset As Button
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents tlpFolderWait As TableLayoutPanel
    Friend WithEvents pb As ProgressBar
    Friend WithEvents lblStatusInfo As Label
    Friend WithEvents lblPercentage As Label
    Friend WithEvents tlpAcountsInfo As TableLayoutPanel
    Friend WithEvents lblAddImapAccount As LinkLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents tlpBasketInfo As TableLayoutPanel
    Friend WithEvents lblBasketInfo As Label

    Dim blnFinishedLoading As Boolean = False
    Friend WithEvents pAccountsInfo As Panel
    Friend WithEvents pFolderInfo As Panel
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker

    Dim objSelectedNode As TreeNode
    Dim SelectedEmailFolderPath As String = ""
    Friend WithEvents panelFolder As Panel
    Dim blnCancel As Boolean = False
    Friend WithEvents lblAddFiles As LinkLabel
    Friend WithEvents pBasketInfo As Panel
    Friend WithEvents lblSearchInfo As Label
    Friend WithEvents lblBasketStatus As ToolStripStatusLabel
    Friend WithEvents lblFilterStatus As ToolStripStatusLabel
    Friend WithEvents lblFolderStatus As ToolStripStatusLabel
    Friend WithEvents tlpNavigations As TableLayoutPanel
    Friend WithEvents cmdCancelLoad As Button
    Friend WithEvents cmdSimpleMode As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents lblNavigation As Label

    Private NavigateButton As fMain.eNavigate

    ''' <summary>
    ''' Field initializers such as blnFromInbox = False run before this body, so the state defaults
    ''' are in place before any control is created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' disposing is False on the finalizer path, where managed objects must not be touched,
            ' and components is Nothing when no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
