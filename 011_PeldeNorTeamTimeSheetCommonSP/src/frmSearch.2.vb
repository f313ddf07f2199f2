Imports FarPoint.Win
Imports Microsoft.SharePoint.Client
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

#Region "Member Variables"
    Private dicItems As Dictionary(Of String, cSPData) = New Dictionary(Of String, cSPData)
    Private intApproved As Integer = 0
    Private intDeclined As Integer = 0
    Private intTotalTimeSheetsFound As Integer = 0

    'REM By 7.0.11.3
    Private CurrentChosenColumns As New cColumnsToShow
    'REM END By 7.0.11.3

    'REM By 7.0.11.5
    Private CurrentColumnsWidths As New cColumnsWidths
    'REM END By 7.0.11.5

    'REM 7.0.10.10 Dictionary to hold displayname/loginname
    Private dicGroups As New Dictionary(Of String, String)

    ''' <summary>
    ''' Timesheets are coloured by their approval state.
    ''' </summary>
    Private DeclinedColor As Color = Color.PeachPuff
    Private ApprovedColor As Color = Color.LightGreen

    Private CONST_HRS As String = "hrs"
    Private CONST_MINS As String = "mins"
    Private CONST_DAYS As String = "days"

    Private blnValidSession As Boolean = False
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form still releases its resources even if disposing the
        ' components throws.
        Try
            ' Components are disposed only on an explicit Dispose, not from the finaliser; the
            ' field stays Nothing when the designer adds none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
