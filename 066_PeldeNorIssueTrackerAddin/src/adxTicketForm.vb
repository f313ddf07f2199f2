' Declares the instance state of a designer-generated partial form class derived from the Add-in
' Express Outlook form type: Boolean flags, string fields, a configured-list object, a ticket mode
' value and an Outlook user-properties reference.
Imports Microsoft.Office.Interop
Imports AddinExpress.MSO
Imports System.ComponentModel
Imports Microsoft.SharePoint.Client
Imports PeldeNor.IssueTrackerHelper
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.IssueTrackerHelper.mSharePoint
Imports PeldeNor.IssueTrackerHelper.dxForms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every Boolean field below starts as False until it is assigned.
    ''' </summary>
    Private blnChangedMadeAndSaved As Boolean
    Private objConfiguredList As cConfiguredList
    Private blnTimeSpentConfigured As Boolean
    Private TicketMode As eTicketMode

    Private strCallerName As String
    Private strCallerEmail As String
    Private strCallerPhone As String
    Private strCallerMobile As String
    Private strCallerCompany As String
    Private strCallerAddress As String
    Private strRate As String
    Private strProblemCategory As String
    Private strProblemType As String
    Private strProblemStatus As String
    Private strAssociatedUsers As String
    Private blnRejected As Boolean
    Private blnResolved As Boolean
    Private blnExplicitUpdate As Boolean

    ''' <summary>
    ''' Holds an Outlook UserProperties collection, the custom property set of an Outlook item; it
    ''' stays Nothing until assigned.
    ''' </summary>
    Private objFields As Outlook.UserProperties

    Private blnSendAlert As Boolean

    Private blnDirectMode As Boolean
End Class
