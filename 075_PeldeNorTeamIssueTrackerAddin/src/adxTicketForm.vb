' Declares a partial form class derived from Add-in Express's ADXOlForm, holding the designer's
' controls, two Outlook interop objects declared WithEvents, and a set of private state fields.
' Whatever logic reads or sets these fields goes through the shared class instance, so every
' partial part of adxTicketForm sees the same values.
Imports AddinExpress.OL

Imports Microsoft.Office.Interop

Imports PeldeNor.TeamIssueTrackerHelper
Imports System.Windows.Forms


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers in any part of this partial class bind to these controls
    ''' with Handles clauses; the designer regenerates this region, so layout changes belong in the
    ''' designer.
    ''' </summary>
    Friend WithEvents cmdReplyToCaller As System.Windows.Forms.Button
    Friend WithEvents lblRejected As System.Windows.Forms.Label
    Friend WithEvents lblCompleted As System.Windows.Forms.Label
    Friend WithEvents panelReject As System.Windows.Forms.Panel
    Friend WithEvents panelCompletedOngoing As System.Windows.Forms.Panel
    Friend WithEvents panelComplete As System.Windows.Forms.Panel
    Friend WithEvents PanelColorReject As System.Windows.Forms.Panel
    Friend WithEvents lblAccepted As System.Windows.Forms.Label
    Friend WithEvents lbPCL As System.Windows.Forms.LinkLabel
    Friend WithEvents lbCL As System.Windows.Forms.LinkLabel
    Friend WithEvents lbCF As System.Windows.Forms.LinkLabel
    Friend WithEvents lbMapFields As System.Windows.Forms.LinkLabel
    Friend WithEvents tblForms As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbRight As System.Windows.Forms.RadioButton
    Friend WithEvents cbLeft As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Because these are WithEvents, assigning a new PostItem or Inspector moves any Handles-bound
    ''' handlers to the new object, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents ouiPostItem As Microsoft.Office.Interop.Outlook.PostItem
    Friend WithEvents ouiCurrInspector As Microsoft.Office.Interop.Outlook.Inspector
#End Region

#Region "Globals"

    ''' <summary>
    ''' Class-level Dim makes these Private fields, and with no initializers they start as False, 0
    ''' or Nothing until code assigns them.
    ''' </summary>
    Dim blnJustLoaded As Boolean
    Dim iUnloadCount As Integer
    Dim blnChangedMadeAndSaved As Boolean
    Dim blnNewEmptyCase As Boolean
    Dim objConfiguredList As cConfiguredList
    Dim blnTimeSpentConfigured As Boolean
    Dim TicketID As Integer
    Dim SelectedKBId As Integer
    Dim AssignedTechnicians As cTechnicians
    ''' <summary>
    ''' An enum field defaults to zero, so TicketMode starts as whichever mSharePoint.eTicketMode
    ''' member has that value.
    ''' </summary>
    Dim TicketMode As mSharePoint.eTicketMode
    Dim strConfiguredListKey As String
    Dim GridLoaded As Boolean
    Dim blnDeleteDraft As Boolean
    Dim strCallerName As String
    Dim strCallerEmail As String
    Dim strCallerPhone As String
    Dim strCallerMobile As String
    Dim strCallerCompany As String
    Dim strCallerAddress As String
    Dim strRate As String
    Dim strProblemCategory As String
    Dim strProblemType As String
    Dim strProblemStatus As String
    Dim blnRejected As Boolean
    Dim blnResolved As Boolean
    Dim blnExplicitUpdate As Boolean
    Dim blnRaised As Boolean
    Dim objFields As Outlook.UserProperties
    Dim blnSendAlert As Boolean
    Dim blnInstantAlert As Boolean

    Dim blnDirectMode As Boolean

#End Region

End Class
