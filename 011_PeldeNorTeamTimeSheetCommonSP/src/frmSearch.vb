' Declares part of a Windows Forms form class, together with form-level state. The controls
' include export-format menu items, a refresh button, and a panel holding two radio buttons. They
' also include a group box pairing a text box with an operator combo box, and a status-strip
' label. The other fields hold four running Double totals, a list-view sort column, a public
' search mode and selected ID, report layout values, a DataTable and an overwrite flag. Because
' the class is Partial, these members belong to the same frmSearch type as its other declarations.
Imports System.Drawing.Text
Imports System.ComponentModel
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Environment
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Imports WinForms = System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Excel932003xlsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Word20072013docxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Word932003docToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AdobePDFpdfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MicrosoftXPSxpsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PlainTexttxtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RichTextrtfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebPagehtmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XMLxmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdRefreshReport As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optTasks As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optAppointments As System.Windows.Forms.RadioButton
    Friend WithEvents frameDuration As System.Windows.Forms.GroupBox
    Friend WithEvents tbDurationValue As System.Windows.Forms.TextBox
    Friend WithEvents cboOperators As System.Windows.Forms.ComboBox
    Friend WithEvents tsColorDeclined As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' All four totals are form-level Doubles that start at 0 and keep their values between calls
    ''' until reset.
    ''' </summary>
    Dim dbTotalDuration, dbTotalCost, dbTotalRate, dbTotalBillableHours As Double

    ''' <summary>
    ''' Holds a ListView column header and is Nothing until one is assigned.
    ''' </summary>
    Dim m_SortingColumn As ColumnHeader


    ''' <summary>
    ''' Public, so code outside the form can set the search mode.
    ''' </summary>
    Public SearchMode As enSearchMode
    Public SelectedTimeSheetID As String

    'Report properties
    Dim GroupBy As String
    Dim strReportHeader As String
    Dim dtGenerated As Date
    ''' <summary>
    ''' Both are Single, like System.Drawing measurements, and both start at 0.
    ''' </summary>
    Dim PageWidth, PageHeight As Single

    Dim adrTickets As DataTable

    ''' <summary>
    ''' Defaults to False until set.
    ''' </summary>
    Dim blnOverwriteAcces As Boolean

End Class
