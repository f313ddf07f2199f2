' Holds the search form's counters, column choices and widths, a string-to-string group map,
' ongoing and completed colours and unit labels, along with its constructor and disposal.
Imports FarPoint.Win.Spread.CellType

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

#Region "Declarations"
    Private intCompleted As Int32 = 0
    Private intOngoing As Int32 = 0
    Private intTotalTimeSheetsFound As Int32 = 0
    Private CurrentChosenColumns As New cColumnsToShow
    Private CurrentColumnsWidths As New cColumnsWidths
    Private dicGroups As New Dictionary(Of String, String)
    Private OngoingColor As Color = Color.PeachPuff
    Private CompletedColor As Color = Color.LightGreen

    Private CONST_HRS As String = "hrs"
    Private CONST_MINS As String = "mins"
    Private CONST_DAYS As String = "days"

#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the designer-built controls exist before any other
    ''' code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block lets the base form release its own resources even if disposing the
        ' component list throws.
        Try
            ' Components are released only on an explicit Dispose call, not during finalization,
            ' and only when a component container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
