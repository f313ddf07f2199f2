Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PeldeNor.TeamIssueTrackerHelper.Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property application_view_detail() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("application_view_detail", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property KB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property KB16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KB16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mail() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mht() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mht", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pdf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pdf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property shutdown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shutdown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property site() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("site", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property worddoc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("worddoc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property xps() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("xps", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

Namespace My.Resources
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Class CommonResources
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PeldeNor.TeamIssueTrackerHelper.CommonResources", GetType(CommonResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_CALLER_ON_NEW_TICKET() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_CALLER_ON_NEW_TICKET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_CALLER_ON_TICKET_REJECTION() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_CALLER_ON_TICKET_REJECTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_CALLER_ON_TICKET_RESOLUTION() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_CALLER_ON_TICKET_RESOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING() As String
            Get
                Return ResourceManager.GetString("FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_TEMPLATE_EMAIL_REPLY() As String
            Get
                Return ResourceManager.GetString("FRENCH_TEMPLATE_EMAIL_REPLY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_TEMPLATE_FILE() As String
            Get
                Return ResourceManager.GetString("FRENCH_TEMPLATE_FILE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_TEMPLATE_INLINE() As String
            Get
                Return ResourceManager.GetString("FRENCH_TEMPLATE_INLINE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FRENCH_TEMPLATE_URL() As String
            Get
                Return ResourceManager.GetString("FRENCH_TEMPLATE_URL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KB_AUTHORS() As String
            Get
                Return ResourceManager.GetString("KB_AUTHORS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KB_CATEGORIES_TYPES() As String
            Get
                Return ResourceManager.GetString("KB_CATEGORIES_TYPES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KB_ID() As String
            Get
                Return ResourceManager.GetString("KB_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MAILS_ID() As String
            Get
                Return ResourceManager.GetString("MAILS_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MAILS_LIST() As String
            Get
                Return ResourceManager.GetString("MAILS_LIST", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MAILS_SITE() As String
            Get
                Return ResourceManager.GetString("MAILS_SITE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MAILS_SITE_LIST() As String
            Get
                Return ResourceManager.GetString("MAILS_SITE_LIST", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION() As String
            Get
                Return ResourceManager.GetString("NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_CALLER_ON_NEW_TICKET() As String
            Get
                Return ResourceManager.GetString("NOTIFY_CALLER_ON_NEW_TICKET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_CALLER_ON_TICKET_REJECTION() As String
            Get
                Return ResourceManager.GetString("NOTIFY_CALLER_ON_TICKET_REJECTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_CALLER_ON_TICKET_RESOLUTION() As String
            Get
                Return ResourceManager.GetString("NOTIFY_CALLER_ON_TICKET_RESOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_STAKEHOLDERS_ON_NEW_TICKET() As String
            Get
                Return ResourceManager.GetString("NOTIFY_STAKEHOLDERS_ON_NEW_TICKET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION() As String
            Get
                Return ResourceManager.GetString("NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME() As String
            Get
                Return ResourceManager.GetString("NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME() As String
            Get
                Return ResourceManager.GetString("NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT() As String
            Get
                Return ResourceManager.GetString("NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION() As String
            Get
                Return ResourceManager.GetString("NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_SUPERVISORS_ON_TICKET_REJECTION() As String
            Get
                Return ResourceManager.GetString("NOTIFY_SUPERVISORS_ON_TICKET_REJECTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_SUPERVISORS_ON_TICKET_REOPENING() As String
            Get
                Return ResourceManager.GetString("NOTIFY_SUPERVISORS_ON_TICKET_REOPENING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT() As String
            Get
                Return ResourceManager.GetString("NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTIFY_TECHNICIAN_ON_TICKET_REOPENING() As String
            Get
                Return ResourceManager.GetString("NOTIFY_TECHNICIAN_ON_TICKET_REOPENING", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend Shared ReadOnly Property OLAP() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("OLAP", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_NOTIFY_CALLER_ON_NEW_TICKET() As String
            Get
                Return ResourceManager.GetString("POLISH_NOTIFY_CALLER_ON_NEW_TICKET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_NOTIFY_CALLER_ON_TICKET_RESOLUTION() As String
            Get
                Return ResourceManager.GetString("POLISH_NOTIFY_CALLER_ON_TICKET_RESOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("POLISH_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED() As String
            Get
                Return ResourceManager.GetString("POLISH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED() As String
            Get
                Return ResourceManager.GetString("POLISH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT() As String
            Get
                Return ResourceManager.GetString("POLISH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING() As String
            Get
                Return ResourceManager.GetString("POLISH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_NOTIFY_USERS_ON_NEW_TICKET() As String
            Get
                Return ResourceManager.GetString("POLISH_NOTIFY_USERS_ON_NEW_TICKET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_TEMPLATE_EMAIL_REPLY() As String
            Get
                Return ResourceManager.GetString("POLISH_TEMPLATE_EMAIL_REPLY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_TEMPLATE_FILE() As String
            Get
                Return ResourceManager.GetString("POLISH_TEMPLATE_FILE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_TEMPLATE_INLINE() As String
            Get
                Return ResourceManager.GetString("POLISH_TEMPLATE_INLINE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property POLISH_TEMPLATE_URL() As String
            Get
                Return ResourceManager.GetString("POLISH_TEMPLATE_URL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TEMPLATE_EMAIL_REPLY() As String
            Get
                Return ResourceManager.GetString("TEMPLATE_EMAIL_REPLY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TEMPLATE_EMAIL_TECH_REPLY() As String
            Get
                Return ResourceManager.GetString("TEMPLATE_EMAIL_TECH_REPLY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TEMPLATE_FILE() As String
            Get
                Return ResourceManager.GetString("TEMPLATE_FILE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TEMPLATE_INLINE() As String
            Get
                Return ResourceManager.GetString("TEMPLATE_INLINE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TEMPLATE_URL() As String
            Get
                Return ResourceManager.GetString("TEMPLATE_URL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TICKET_ASSIGNED_TO() As String
            Get
                Return ResourceManager.GetString("TICKET_ASSIGNED_TO", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TICKET_CATEGORIES_TYPES() As String
            Get
                Return ResourceManager.GetString("TICKET_CATEGORIES_TYPES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TICKET_COMPANIES() As String
            Get
                Return ResourceManager.GetString("TICKET_COMPANIES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TICKET_ID() As String
            Get
                Return ResourceManager.GetString("TICKET_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TICKET_SHAREPOINT_LISTS() As String
            Get
                Return ResourceManager.GetString("TICKET_SHAREPOINT_LISTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TICKET_SLAS() As String
            Get
                Return ResourceManager.GetString("TICKET_SLAS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TICKET_STATUS() As String
            Get
                Return ResourceManager.GetString("TICKET_STATUS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TIT() As String
            Get
                Return ResourceManager.GetString("TIT", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
