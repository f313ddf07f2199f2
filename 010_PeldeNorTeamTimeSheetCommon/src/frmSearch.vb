' Declares part of a Windows Forms search form, namely its event-bound menu items, buttons, option
' buttons, duration group and status label, together with the state it keeps: running totals, a
' sort column, search mode, grouping, report header, page size and a data table.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class bind to these controls' events through Handles
    ''' clauses, and Friend exposes them to the rest of the assembly.
    ''' </summary>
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
    ''' Double fields start at zero, so the totals read zero until something assigns them.
    ''' </summary>
    Private dbTotalDuration As Double
    Private dbTotalCost As Double
    Private dbTotalRate As Double
    Private dbTotalBillableHours As Double
    ''' <summary>
    ''' Starts as Nothing, so code reading it must allow for no column being chosen yet.
    ''' </summary>
    Private m_SortingColumn As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Public fields can be read and written by any code that holds a reference to the form.
    ''' </summary>
    Public SearchMode As enSearchMode
    Public SelectedTimeSheetID As String
    Private GroupBy As String
    Private strReportHeader As String
    ''' <summary>
    ''' Starts as the minimum Date value until assigned.
    ''' </summary>
    Private dtGenerated As Date
    Private PageWidth As Single
    Private PageHeight As Single
    Private adrTickets As DataTable
    ''' <summary>
    ''' Boolean fields start as False.
    ''' </summary>
    Private blnOverwriteAcces As Boolean
End Class
