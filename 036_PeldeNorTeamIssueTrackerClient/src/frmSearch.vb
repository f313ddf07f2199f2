' Holds the per-form state of a search window: a string-keyed item dictionary, running integer
' tallies, column choices and widths, a group dictionary and a set of colours. The constructor
' builds the designer controls, and Dispose releases the designer's component container before the
' base form cleans up.
Imports PeldeNor.TeamIssueTrackerHelper

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private dicItems As New Dictionary(Of String, cSearchData)
    ''' <summary>
    ''' These integer tallies all start at zero.
    ''' </summary>
    Private intOpen As Integer = 0
    Private intResolved As Integer = 0
    Private intRejected As Integer = 0
    Private intDueDateLapseTotal As Integer = 0
    Private intResponseDateLapseTotal As Integer = 0
    Private intTotalTicketsFound As Integer = 0
    Private intSLABreachDueTimeTotal As Integer = 0
    Private intSLABreachResponseTimeTotal As Integer = 0
    Private CurrentChosenColumns As New cColumnsToShow
    Private CurrentColumnsWidths As New cColumnsWidths
    Private dicGroups As New Dictionary(Of String, String)
    Private ResponseTimeLapseColor As Color = Color.PeachPuff
    Private DueTimeLapseColor As Color = Color.FromArgb(255, 192, 192) '#FFC0C0
    Private ResolvedColor As Color = Color.PaleGreen
    Private SLABreachDueTimeColor As Color = Color.Red
    Private SLABreachResponseTimeColor As Color = Color.FromArgb(255, 128, 0) '#FF8000
    Private RejectedColor As Color = Color.Gold
    ''' <summary>
    ''' Follows the system window colour rather than a fixed value.
    ''' </summary>
    Private NormalColor As Color = System.Drawing.SystemColors.Window
    Private intChosenSitesCount As Integer = 0
    Private blnWin7 As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose runs even if releasing components throws.
        Try
            ' Components are released only when Dispose is called explicitly, and only if the
            ' container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
