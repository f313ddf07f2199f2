Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class CommonResource
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PeldeNor.TeamTimeSheetCommon.CommonResource", GetType(CommonResource).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property loader() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("loader", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify the coordinator when a timesheet is assigned..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY() As String
            Get
                Return ResourceManager.GetString("NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify the coordinator when a member submits their reports..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS() As String
            Get
                Return ResourceManager.GetString("NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify the coordinator when a member updates their timesheet..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES() As String
            Get
                Return ResourceManager.GetString("NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify the coordinator when a member deletes a report..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_COORDINATOR_WHEN_REPORT_DELETED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_COORDINATOR_WHEN_REPORT_DELETED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify the manager when a timesheet is assigned..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT() As String
            Get
                Return ResourceManager.GetString("NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify the manager when a member submits their reports..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_MANAGER_WHEN_MEMBER_REPORTS() As String
            Get
                Return ResourceManager.GetString("NOTIFY_MANAGER_WHEN_MEMBER_REPORTS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify the manager when a member updates their timesheet..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_MANAGER_WHEN_MEMBER_UPDATES() As String
            Get
                Return ResourceManager.GetString("NOTIFY_MANAGER_WHEN_MEMBER_UPDATES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify the manager when a member deletes a report..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_MANAGER_WHEN_REPORT_DELETED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_MANAGER_WHEN_REPORT_DELETED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify me by email to report if I forget.
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_MEMBER_TO_REPORT() As String
            Get
                Return ResourceManager.GetString("NOTIFY_MEMBER_TO_REPORT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Send an email to members on the project to report on reminder dates..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT() As String
            Get
                Return ResourceManager.GetString("NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Send an email to members to report on an activity..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY() As String
            Get
                Return ResourceManager.GetString("NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify project members on new activities..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify members on new projects..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify members when their timesheets are approved by the coordinator or manager..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_TO_MEMBER_WHEN_APPROVED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_TO_MEMBER_WHEN_APPROVED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Notify a member when their timesheets are declined by the coordinator or manager..
        '''</summary>
        Friend Shared ReadOnly Property NOTIFY_TO_MEMBER_WHEN_DECLINE() As String
            Get
                Return ResourceManager.GetString("NOTIFY_TO_MEMBER_WHEN_DECLINE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;div style=&quot;display:flex;justify-content:center;&quot;&gt;
        '''&lt;table style=&quot;width:770px;padding:1px;Simple;border-collapse:collapse;margin:0px 5px 5px 5px;table-layout:fixed&quot;&gt;
        '''&lt;tbody&gt;
        '''&lt;tr&gt;
        '''&lt;td style=&quot;width:100%;text-align:left;display:none;padding:0px;&quot; height=&quot;0&quot;&gt;&lt;/td&gt;
        '''&lt;/tr&gt;
        '''&lt;tr style=&quot;background-color:#fff&quot;&gt;
        '''&lt;td style=&quot;width:452px;padding:5px 0px 5px 10px;text-align:left;height:35px;line-height:17.5px;&quot;&gt;
        '''&lt;strong style=&quot;font-size:15px&quot;&gt;Team TimeSheet&lt;br/&gt;[PROJECTGROUP]&lt;/strong&gt;
        '''&lt;/td&gt;
        '''&lt;td style=&quot;width:318px;padding:5px 10px 5px 0px;text-align:right;font-size:11px;height:35px;&quot;&gt;
        '''&lt;ul&gt;
        '''&lt;li&gt;&lt;strong&gt;[PROJECTNAME]&lt;/strong&gt;&lt;/li&gt;
        '''&lt;li&gt;From [FROMDATE] To  [TODATE]&lt;/li&gt;
        '''&lt;/ul&gt;
        '''&lt;/td&gt;
        '''&lt;/tr&gt;
        '''&lt;/tbody&gt;
        '''&lt;/table&gt;
        '''&lt;table style=&quot;wi [rest of string was truncated]&quot;;.
        '''</summary>
        Friend Shared ReadOnly Property PRINT_TEMPLATE() As String
            Get
                Return ResourceManager.GetString("PRINT_TEMPLATE", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
