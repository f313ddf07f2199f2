' Declares the state of a search form. The form's controls are declared alongside a public search
' mode and selected ID, double-precision totals, a sort column header, grouping and report-layout
' fields, and a data table. Until assigned, each field holds its language default: zero for the
' totals and sizes, Nothing for references and strings, False for the Boolean, and Date's minimum
' value.
Imports FarPoint.Win.Spread
Imports System.Threading
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.ComponentModel
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.CalcEngine
Imports System.Net.Mime.MediaTypeNames
Imports FarPoint.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this form handle these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents optAppointments As System.Windows.Forms.RadioButton
    Friend WithEvents frameDuration As System.Windows.Forms.GroupBox
    Friend WithEvents tbDurationValue As System.Windows.Forms.TextBox
    Friend WithEvents cboOperators As System.Windows.Forms.ComboBox
    Friend WithEvents tsColorOngoing As System.Windows.Forms.ToolStripStatusLabel

#Region "Common to TimeSheets, ToDos, Appointments, Tickets..."

#Region "Declarations"

    ''' <summary>
    ''' Public fields, so code outside the form can set or read them directly.
    ''' </summary>
    Public SearchMode As enSearchMode
    Public SelectedTimeSheetID As String

    Private dbTotalDuration As Double
    Private dbTotalCost As Double
    Private dbTotalRate As Double
    Private dbTotalBillableHours As Double

    ''' <summary>
    ''' Holds a ListView column header and stays Nothing until one is assigned.
    ''' </summary>
    Private m_SortingColumn As System.Windows.Forms.ColumnHeader

    Private GroupBy As String
    Private strReportHeader As String 'Report Header
    Private dtGenerated As Date 'When was the report generated
    Private PageWidth As Single 'Width of the paper size
    Private PageHeight As Single 'Height of the paper size

    Private adrTickets As System.Data.DataTable
    Private blnOverwriteAcces As Boolean

#End Region

#End Region

End Class
