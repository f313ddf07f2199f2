' Declares the search form's state (approval counters, column choices and widths, a string-keyed
' group map, highlight colours and time-unit labels) and disposes its designer components along
' with the form.
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    Private intApproved As Integer = 0
    Private intDeclined As Integer = 0
    Private intTotalTimeSheetsFound As Integer = 0

    Private CurrentChosenColumns As New cColumnsToShow
    Private CurrentColumnsWidths As New cColumnsWidths

    Private dicGroups As New Dictionary(Of String, String)

    Dim DeclinedColor As Color = Color.PeachPuff
    Dim ApprovedColor As Color = Color.LightGreen

    Private CONST_HRS As String = "hrs"
    Private CONST_MINS As String = "mins"
    Private CONST_DAYS As String = "days"

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer components are released only on an explicit dispose, not during
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block ensures the base form is still disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
