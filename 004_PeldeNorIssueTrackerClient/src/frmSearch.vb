' Declares the fields of a search form's partial class: its non-control component container, link
' labels and table layout panels, two timers, a background worker, reply toolstrip items, a
' button, a label and a progress bar. It also declares form-level state: SQL text, a sort column,
' the search mode, the selected ticket and prefix code, a grouping string, a list dictionary,
' report header and page sizes, and an array of workers.
#Region "Imports"
Imports Microsoft.VisualBasic
Imports System
Imports System.Net.Mail

Imports System.Windows.Forms.ListView
Imports CheckComboBoxTest
Imports System.Threading
Imports FarPoint.Excel
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread.CellType
Imports System.ComponentModel
Imports System.Security
Imports System.Security.Cryptography


Imports System.Data.Common

Imports System.Exception
Imports System.Threading.Thread
Imports System.Security.Permissions

Imports PeldeNor.IssueTrackerHelper.cCommonTools

Imports PeldeNor.IssueTrackerHelper.mVariables


Imports PeldeNor.IssueTrackerHelper

Imports System.Drawing.SystemFonts

Imports System.Runtime.InteropServices.Marshal

Imports System.Deployment.Application
#End Region
''' <summary>
''' Search for cases
''' </summary>
''' <remarks></remarks>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any part of this partial class attach handlers to these controls with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents lblUnanswered As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCountUnanswered As System.Windows.Forms.LinkLabel

    Friend WithEvents tlpBreachedToday As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel13 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCountBreachedToday As System.Windows.Forms.LinkLabel
    Friend WithEvents lblBreachedToday As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, but a BackgroundWorker's DoWork runs on
    ''' a pool thread, so controls may only be touched from its ProgressChanged or
    ''' RunWorkerCompleted events.
    ''' </summary>
    Friend WithEvents TimerSummary As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panelSharePointLists As System.Windows.Forms.Panel
    ''' <summary>
    ''' A split button raises ButtonClick for its main face, and its arrow opens the drop-down items
    ''' declared below.
    ''' </summary>
    Friend WithEvents cmdReply As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents cmsReplyInclude As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsReplyDontInclude As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsReplyTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncludePastConversationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WithoutPastConversationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UsingTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbNewIncident As System.Windows.Forms.Button
    Friend WithEvents lblActiveSummary As System.Windows.Forms.Label
    Friend WithEvents pbSummary As System.Windows.Forms.ProgressBar
    Friend WithEvents timerRefresh As System.Windows.Forms.Timer

#Region "Members"

    Dim strSQL As String



    Dim m_SortingColumn As System.Windows.Forms.ColumnHeader




#End Region


#Region "Properties"
    ''' <summary>
    ''' Public fields, so outside code can set the mode and read the selected ticket and prefix
    ''' directly.
    ''' </summary>
    Public SearchMode As enSearchMode
    Public SelectedTicketID As String
    Public SelectedPrefixCode As String
    Dim GroupBy As String
#End Region


    ''' <summary>
    ''' Nothing until assigned, and adding a duplicate key throws ArgumentException.
    ''' </summary>
    Dim dicListsItemsCountFound As Dictionary(Of String, cListUrlAndPrefixCode)


    Dim strReportHeader As String
    Dim dtGenerated As DateTime
    Dim PageWidth As Single
    Dim PageHeight As Single

    ''' <summary>
    ''' Nothing until an array is assigned.
    ''' </summary>
    Dim Workers As BackgroundWorker()



End Class
