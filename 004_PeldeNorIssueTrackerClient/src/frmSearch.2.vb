' Declares the shared state of the search form. A string-keyed dictionary holds the search items,
' integer counters tally ticket statuses, SLA breaches and database totals, and column settings
' and a group dictionary describe what is shown. Colour fields give the shading for each ticket
' state. The constructor builds the designer controls, and Dispose releases them.
Imports PeldeNor.IssueTrackerHelper

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Math
Imports System.Net.Mail
Imports System.Linq.Enumerable
Imports System.Drawing
Imports AMTWebEditNET
Imports FarPoint.Excel


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim blnSearchClicked As Boolean = False
    ''' <summary>
    ''' Keys must be unique, because Dictionary.Add throws on a duplicate key.
    ''' </summary>
    Dim dicItems As New Dictionary(Of String, cSearchData)


    Dim blnMyTickets As Boolean = False

    'Counting the different statuses
    Dim intOpen As Integer = 0
    Dim intResolved As Integer = 0
    Dim intRejected As Integer = 0

    Dim intDueDateLapseTotal As Integer = 0
    Dim intResponseDateLapseTotal As Integer = 0

    Dim intTotalTicketsFound As Integer = 0
    Dim intTotalCasesInDB As Integer = 0
    Dim intTotalArticlesInDB As Integer = 0
    Dim intSLABreachDueTimeTotal As Integer = 0
    Dim intSLABreachResponseTimeTotal As Integer = 0


    'The properties of the columns that the user wanted to show up
    Dim CurrentChosenColumns As New cColumnsToShow
    Dim CurrentColumnsWidths As New cColumnsWidths
    'The dictionary that holds the groups displayed for several cases
    Private dicGroups As New Dictionary(Of String, String)


#Region "Font and Colors"

    Private ResponseTimeLapseColor As System.Drawing.Color = System.Drawing.Color.PeachPuff
    ''' <summary>
    ''' Fully opaque, with red 255 and green and blue at 192, giving a light red.
    ''' </summary>
    Private DueTimeLapseColor As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 192, 192)
    Private ResolvedColor As System.Drawing.Color = System.Drawing.Color.PaleGreen

    Private SLABreachDueTimeColor As System.Drawing.Color = System.Drawing.Color.Red
    Private SLABreachResponseTimeColor As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 128, 0) 'dark orange
    Private RejectedColor As System.Drawing.Color = System.Drawing.Color.Gold

    ''' <summary>
    ''' Taken from the system Window colour, so unmarked rows follow the user's theme.
    ''' </summary>
    Private NormalColor As System.Drawing.Color = System.Drawing.SystemColors.Window
#End Region

    Private blnFullyLoaded As Boolean = False
    ''' <summary>
    ''' Typed as Object, so the 0 is held boxed.
    ''' </summary>
    Private NumWorkers As Object = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose runs even if disposing the component list throws.
        Try
            ' Components are released only on an explicit dispose, not when called from
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
