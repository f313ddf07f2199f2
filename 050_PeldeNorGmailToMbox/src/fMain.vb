<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblNavigation As Label
    Friend WithEvents cmsEmails As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SaveAsPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FBD As FolderBrowserDialog
    Friend WithEvents lblFolderName As Label
    Friend WithEvents cmsTree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents SaveFolderToExistingMBOXToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmsFolder As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem

    Private MouseDownPos As Point

    Private blnFromInbox As Boolean = False

    Private hitItem As ListViewItem = Nothing

    ' global indicator when the login phase has been completed
    Private blnFinishedLoading As Boolean = False
    ' contains the treenode clicked for selection to be displayed on the UI
    Private objSelectedNode As TreeNode
    ' contains the email folder path
    Private SelectedEmailFolderPath As String = ""

    Private blnCancel As Boolean = False

    Private NavigateButton As eNavigate

    ''' <summary>
    ''' InitializeComponent must run first. Until it has run, the control fields are Nothing, and
    ''' assigning each WithEvents field is what attaches its Handles-clause handlers.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the components throws, so
        ' the form's own resources are still released.
        Try
            ' disposing is False when called from the finalizer, where other managed objects must
            ' not be touched. components may also be Nothing, so both are checked before use.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
