' Declares the designer half of a Windows Forms search window and the fields it keeps between
' calls: Double running totals, counts of completed and ongoing entries, a string-keyed dictionary
' of cSPData items, the sorted column, column choice and width objects, two highlight colors and
' report layout values. The constructor only runs InitializeComponent, so every field holds its
' declared default until other members set it.
Imports AMTWebEditNET
Imports PeldeNor.Core.SP.DAL
Imports Microsoft.SharePoint.Client

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed if disposing the container
        ' throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not during finalization,
            ' and only when it exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MicrosoftXPSxpsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PlainTexttxtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RichTextrtfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebPagehtmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XMLxmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsTotalTimeSheets As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsColorCompleted As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsColorOngoing As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsWarning As System.Windows.Forms.ToolStripStatusLabel

#Region "variables"
    Dim dbTotalDuration As Double
    Dim dbTotalCost As Double
    Dim dbTotalRate As Double
    Dim dbTotalBillableHours As Double
    Dim dicItems As New Dictionary(Of String, cSPData)
    ''' <summary>
    ''' Both counters start at zero for each new form instance.
    ''' </summary>
    Dim intCompleted As Integer = 0
    Dim intOngoing As Integer = 0

    Dim intTotalTimeSheetsFound As Integer = 0

    ''' <summary>
    ''' Nothing means no column has been chosen for sorting yet.
    ''' </summary>
    Dim m_SortingColumn As ColumnHeader = Nothing

    Dim CurrentChosenColumns As New cColumnsToShow
    Dim CurrentColumnsWidths As New cColumnsWidths

    Dim dicGroups As New Dictionary(Of String, String)

    Dim OngoingColor As Color = Color.PeachPuff
    Dim CompletedColor As Color = Color.LightGreen
#End Region

    ''' <summary>
    ''' These are public fields, so code outside the class can read or set them directly.
    ''' </summary>
    Public SearchMode As enSearchMode
    Public SelectedTimeSheetID As String


#Region "Generate Reports"
    Dim GroupBy As String

    Dim strReportHeader As String
    Dim dtGenerated As Date

    Dim PageWidth As Single
    Dim PageHeight As Single

    ''' <summary>
    ''' These are instance fields rather than constants, so their text can be changed at run time.
    ''' </summary>
    Dim CONST_HRS As String = "hrs"
    Dim CONST_MINS As String = "mins"
    Dim CONST_DAYS As String = "days"
#End Region

    ''' <summary>
    ''' Starts as Nothing, so any code reading it must check for that first.
    ''' </summary>
    Dim adrTickets As DataTable = Nothing

    Dim blnOverwriteAcces As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
