' Holds a team's configuration as plain fields of a partial class: text settings, Integer-valued
' options, dates, lists and references to cMonitoredFolderDataList and cSingleList. The fields
' have no initializers or checks, so references start as Nothing, numbers as zero and dates as
' Date.MinValue until assigned.
Imports System.Web.UI
Imports Microsoft.SharePoint.Client

Imports System.Net.Mail
Imports System.Web.HttpUtility
Imports System.Collections.Generic

Partial Public Class cTeamSettings

    Public strUpgradeFoderPath As String



    ''''''' Storing preferences

    Public dtSettingsListCreatedDate As Date


    Public KBListSiteURL As String
    Public KBListName As String
    Public KBListGUID As String

    Public strNotificationTemplate1 As String

    Public strDateFormat As String
    Public strTimeFormat As String
    Public strDateTimeFormat As String

    Public FormLogoPath As String

    ''' <summary>
    ''' Declared apart from the String fields ProblemCategories and ProblemTypes, and nothing here
    ''' keeps the two forms in step.
    ''' </summary>
    Public ProblemCategoriesList As List(Of String)
    Public ProblemTypesList As List(Of String)

    Public intContextMenuOnTop As Integer
    Public intShowDurationInReportIn As Integer
    Public OpenPublishedItemInWebBrowser As Integer

    Public HideProgressBar As Integer
    Public HidePopupMessage As Integer

    Public intAssignSelf As Integer

    Public strDefaultProblemCategory As String
    Public strDefaultProblemType As String
    Public strDefaultSPList As String

    ''' <summary>
    ''' The day count that goes with this schedule is stored as a String, so readers must parse it
    ''' before doing date arithmetic.
    ''' </summary>
    Public intDueDateSchedule As Integer
    Public strDueDateAheadDays As String
    Public intResponseDateSchedule As Integer
    Public strResponseDateAheadDays As String

    Public intUseReplyTemplate As Integer
    Public intEmbedTicketBodyInEmailReply As Integer
    Public intRetainImagesInEmailReply As Integer
    Public intRetainOtherAttachmentsInEmailReply As Integer

    Public AppliedLanguage As String

    Public DefaultRegistryKey As String

    Public ProblemCategories As String
    Public ProblemTypes As String
    Public ProblemStatuses As String
    ''' <summary>
    ''' Private, so only members of this partial class can read or change these fields.
    ''' </summary>
    Private ChildFields As String
    Private ParentFields As String
    Private Technicians As String
    Private CustomFields As String
    Public strReplyTemplates As String

    Public EmailTrackingInboxes As String
    Public EmailTrackingSentItems As String

    Public TrackIncomingReplies As Integer
    Public TrackOutgoingReplies As Integer

    Private ProblemType() As cSingleList

    Public objMonitoredFolderSettingsList As cMonitoredFolderDataList

    Public intDayServiceStart As Integer
    Public intDayServiceEnd As Integer

    Public intBusinessDayStart As Integer
    Public intBusinessDayEnd As Integer

    Public intServiceHoursEnabled As Integer

    ''' <summary>
    ''' Each service hour is kept both as text here and as a Date below, and nothing here keeps the
    ''' two in step.
    ''' </summary>
    Public strServiceHourStart As String

    Public strServiceHourEnd As String

    Public strSLASupervisors As String

    Public intSupervisorsOptionToUse As Integer

    Public dteServiceHourStart As Date

    Public dteServiceHourEnd As Date


End Class
