Imports System.Text

Namespace My.Resources

    ''' <summary>
    ''' The helper's common resources (the .resx is absent): the default notification and reply
    ''' templates, the Outlook view definitions, the phrase table and the statistics database
    ''' template. The templates are plain HTML with the TIT_ placeholders that
    ''' cDataEmpty.ReplacePlaceHolderVariables fills; no translated templates exist, so the French and
    ''' Polish names give the English text.
    ''' </summary>
    Public Module CommonResources

        Private Function Notice(ByVal strHeading As String, ByVal strIntro As String) As String
            Dim sb As New StringBuilder
            sb.Append("<html><body style=""font-family:Segoe UI,Arial;font-size:10pt"">")
            sb.Append("<p><b>").Append(strHeading).Append("</b></p>")
            sb.Append("<p>").Append(strIntro).Append("</p>")
            sb.Append("<table border=""0"" cellpadding=""2"">")
            For Each pair As String() In New String()() {
                New String() {"Ticket", "TIT_TICKET_ID"}, New String() {"Subject", "TIT_SUBJECT"},
                New String() {"Caller", "TIT_CALLER_NAME (TIT_CALLER_EMAIL)"}, New String() {"Company", "TIT_CALLER_COMPANY"},
                New String() {"Category / type", "TIT_PROBLEM_CATEGORY / TIT_PROBLEM_TYPE"}, New String() {"Status", "TIT_PROBLEM_STATUS"},
                New String() {"Assigned to", "TIT_TECHNICIAN"}, New String() {"Service level", "TIT_SERVICE_LEVEL"},
                New String() {"Respond by", "TIT_RESPONSE_DATE"}, New String() {"Due", "TIT_DUE_DATE"}}
                sb.Append("<tr><td>").Append(pair(0)).Append(":</td><td>").Append(pair(1)).Append("</td></tr>")
            Next
            sb.Append("</table><p><a href=""TIT_TICKET_URL"">Open the ticket</a></p>")
            sb.Append("<hr/>TIT_BODY</body></html>")
            Return sb.ToString
        End Function

        Private Function Reply(ByVal strIntro As String) As String
            Return "<html><body style=""font-family:Segoe UI,Arial;font-size:10pt""><p>Dear TIT_CALLER_NAME,</p><p>" & strIntro & "</p><p>Ticket TIT_TICKET_ID: TIT_SUBJECT</p></body></html>"
        End Function

        ' a reply with a KB article: cKB fills the KB_ placeholders, KB_BODY with the article (or its link)
        Private Function KBReply(ByVal strIntro As String, ByVal strArticle As String) As String
            Return "<html><body style=""font-family:Segoe UI,Arial;font-size:10pt""><p>Dear KB_SENDER_NAME,</p><p>" & strIntro & "</p><p>KB #KB_ID: KB_SUBJECT</p>" & strArticle & "</body></html>"
        End Function

        Public ReadOnly Property NOTIFY_CALLER_ON_NEW_TICKET As String
            Get
                Return Notice("Your request has been received", "Thank you, TIT_CALLER_NAME. We have logged your request as ticket TIT_TICKET_ID and will respond by TIT_RESPONSE_DATE.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_CALLER_ON_TICKET_RESOLUTION As String
            Get
                Return Notice("Your ticket has been resolved", "Ticket TIT_TICKET_ID was resolved on TIT_RESOLVED_DATE by TIT_COMPLETED_BY.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_CALLER_ON_TICKET_REJECTION As String
            Get
                Return Notice("Your ticket has been rejected", "Ticket TIT_TICKET_ID has been rejected.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT As String
            Get
                Return Notice("A ticket has been assigned to you", "Ticket TIT_TICKET_ID is assigned to TIT_TECHNICIAN.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED As String
            Get
                Return Notice("A reply has been received", "TIT_CALLER_NAME replied on ticket TIT_TICKET_ID.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED As String
            Get
                Return Notice("Due date passed", "Ticket TIT_TICKET_ID was due on TIT_DUE_DATE and is not resolved.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED As String
            Get
                Return Notice("Respond-by date passed", "Ticket TIT_TICKET_ID had to be answered by TIT_RESPONSE_DATE.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_TECHNICIAN_ON_TICKET_REOPENING As String
            Get
                Return Notice("A ticket has been reopened", "Ticket TIT_TICKET_ID has been reopened.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION As String
            Get
                Return Notice("New knowledge base article", "A new article has been published: TIT_SUBJECT.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_SUPERVISORS_ON_TICKET_REOPENING As String
            Get
                Return Notice("A ticket has been reopened", "Ticket TIT_TICKET_ID, assigned to TIT_TECHNICIAN, has been reopened.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME As String
            Get
                Return Notice("Service level breached: response time", "Ticket TIT_TICKET_ID (TIT_SERVICE_LEVEL) was not answered by TIT_RESPONSE_DATE.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME As String
            Get
                Return Notice("Service level breached: due time", "Ticket TIT_TICKET_ID (TIT_SERVICE_LEVEL) was not resolved by TIT_DUE_DATE.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED As String
            Get
                Return Notice("A reply has been received", "TIT_CALLER_NAME replied on ticket TIT_TICKET_ID, assigned to TIT_TECHNICIAN.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT As String
            Get
                Return Notice("A ticket has been assigned", "Ticket TIT_TICKET_ID is assigned to TIT_TECHNICIAN.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION As String
            Get
                Return Notice("A ticket has been resolved", "Ticket TIT_TICKET_ID was resolved by TIT_COMPLETED_BY on TIT_RESOLVED_DATE.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_SUPERVISORS_ON_TICKET_REJECTION As String
            Get
                Return Notice("A ticket has been rejected", "Ticket TIT_TICKET_ID has been rejected.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_STAKEHOLDERS_ON_NEW_TICKET As String
            Get
                Return Notice("New ticket", "Ticket TIT_TICKET_ID has been raised by TIT_CALLER_NAME.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION As String
            Get
                Return Notice("Ticket resolved", "Ticket TIT_TICKET_ID was resolved on TIT_RESOLVED_DATE.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED As String
            Get
                Return Notice("Due date passed", "Ticket TIT_TICKET_ID was due on TIT_DUE_DATE.")
            End Get
        End Property
        Public ReadOnly Property NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED As String
            Get
                Return Notice("Respond-by date passed", "Ticket TIT_TICKET_ID had to be answered by TIT_RESPONSE_DATE.")
            End Get
        End Property
        Public ReadOnly Property TEMPLATE_EMAIL_REPLY As String
            Get
                Return Reply("")
            End Get
        End Property
        Public ReadOnly Property TEMPLATE_EMAIL_TECH_REPLY As String
            Get
                Return "<html><body style=""font-family:Segoe UI,Arial;font-size:10pt""><p>TIT_TECHNICIAN,</p><p>Ticket TIT_TICKET_ID: TIT_SUBJECT</p></body></html>"
            End Get
        End Property
        Public ReadOnly Property TEMPLATE_FILE As String
            Get
                Return KBReply("Please find the answer to your question attached.", "")
            End Get
        End Property
        Public ReadOnly Property TEMPLATE_INLINE As String
            Get
                Return KBReply("Please find the answer to your question below.", "KB_BODY")
            End Get
        End Property
        Public ReadOnly Property TEMPLATE_URL As String
            Get
                Return KBReply("The answer to your question is published here:", "<p>KB_BODY</p>")
            End Get
        End Property

        ' No translated templates exist: the French and Polish names give the English text.
        Public ReadOnly Property FRENCH_NOTIFY_CALLER_ON_NEW_TICKET As String
            Get
                Return NOTIFY_CALLER_ON_NEW_TICKET
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_CALLER_ON_TICKET_RESOLUTION As String
            Get
                Return NOTIFY_CALLER_ON_TICKET_RESOLUTION
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_CALLER_ON_TICKET_REJECTION As String
            Get
                Return NOTIFY_CALLER_ON_TICKET_REJECTION
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT As String
            Get
                Return NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED As String
            Get
                Return NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED As String
            Get
                Return NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED As String
            Get
                Return NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING As String
            Get
                Return NOTIFY_TECHNICIAN_ON_TICKET_REOPENING
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION As String
            Get
                Return NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING As String
            Get
                Return NOTIFY_SUPERVISORS_ON_TICKET_REOPENING
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME As String
            Get
                Return NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME As String
            Get
                Return NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED As String
            Get
                Return NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT As String
            Get
                Return NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION As String
            Get
                Return NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION As String
            Get
                Return NOTIFY_SUPERVISORS_ON_TICKET_REJECTION
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET As String
            Get
                Return NOTIFY_STAKEHOLDERS_ON_NEW_TICKET
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION As String
            Get
                Return NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED As String
            Get
                Return NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED
            End Get
        End Property
        Public ReadOnly Property FRENCH_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED As String
            Get
                Return NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED
            End Get
        End Property
        Public ReadOnly Property FRENCH_TEMPLATE_EMAIL_REPLY As String
            Get
                Return TEMPLATE_EMAIL_REPLY
            End Get
        End Property
        Public ReadOnly Property FRENCH_TEMPLATE_FILE As String
            Get
                Return TEMPLATE_FILE
            End Get
        End Property
        Public ReadOnly Property FRENCH_TEMPLATE_INLINE As String
            Get
                Return TEMPLATE_INLINE
            End Get
        End Property
        Public ReadOnly Property FRENCH_TEMPLATE_URL As String
            Get
                Return TEMPLATE_URL
            End Get
        End Property
        Public ReadOnly Property POLISH_NOTIFY_CALLER_ON_NEW_TICKET As String
            Get
                Return NOTIFY_CALLER_ON_NEW_TICKET
            End Get
        End Property
        Public ReadOnly Property POLISH_NOTIFY_CALLER_ON_TICKET_RESOLUTION As String
            Get
                Return NOTIFY_CALLER_ON_TICKET_RESOLUTION
            End Get
        End Property
        Public ReadOnly Property POLISH_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED As String
            Get
                Return NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED
            End Get
        End Property
        Public ReadOnly Property POLISH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED As String
            Get
                Return NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED
            End Get
        End Property
        Public ReadOnly Property POLISH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED As String
            Get
                Return NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED
            End Get
        End Property
        Public ReadOnly Property POLISH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT As String
            Get
                Return NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT
            End Get
        End Property
        Public ReadOnly Property POLISH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING As String
            Get
                Return NOTIFY_TECHNICIAN_ON_TICKET_REOPENING
            End Get
        End Property
        Public ReadOnly Property POLISH_NOTIFY_USERS_ON_NEW_TICKET As String
            Get
                Return NOTIFY_STAKEHOLDERS_ON_NEW_TICKET
            End Get
        End Property
        Public ReadOnly Property POLISH_TEMPLATE_EMAIL_REPLY As String
            Get
                Return TEMPLATE_EMAIL_REPLY
            End Get
        End Property
        Public ReadOnly Property POLISH_TEMPLATE_FILE As String
            Get
                Return TEMPLATE_FILE
            End Get
        End Property
        Public ReadOnly Property POLISH_TEMPLATE_INLINE As String
            Get
                Return TEMPLATE_INLINE
            End Get
        End Property
        Public ReadOnly Property POLISH_TEMPLATE_URL As String
            Get
                Return TEMPLATE_URL
            End Get
        End Property

        ''' <summary>An Outlook table view of posts grouped by one of the ticket's properties.</summary>
        Private Function GroupedView(ByVal strName As String, ByVal strProperty As String, ByVal strHeading As String) As String
            Dim strProp As String = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/" & strProperty
            Return "<?xml version=""1.0""?><view type=""table""><viewname>" & strName & "</viewname><viewstyle>table-layout:fixed;width:100%;font-family:Segoe UI;font-size:8pt</viewstyle>" &
                "<column><heading>" & strHeading & "</heading><prop>" & strProp & "</prop><type>string</type><width>80</width></column>" &
                "<column><heading>Subject</heading><prop>urn:schemas:httpmail:subject</prop><type>string</type><width>300</width></column>" &
                "<column><heading>Received</heading><prop>urn:schemas:httpmail:datereceived</prop><type>datetime</type><width>100</width></column>" &
                "<groupby><order><heading>" & strHeading & "</heading><prop>" & strProp & "</prop><type>string</type><sortdescending>0</sortdescending></order></groupby>" &
                "<orderby><order><heading>Received</heading><prop>urn:schemas:httpmail:datereceived</prop><type>datetime</type><sortdescending>1</sortdescending></order></orderby>" &
                "<groupbydefault>2</groupbydefault></view>"
        End Function

        Public ReadOnly Property MAILS_ID As String
            Get
                Return GroupedView("Mails by Ticket", "Ticket.PrefixCodeID", "Ticket")
            End Get
        End Property
        Public ReadOnly Property MAILS_LIST As String
            Get
                Return GroupedView("Mails by List", "Ticket.ListName", "List")
            End Get
        End Property
        Public ReadOnly Property MAILS_SITE As String
            Get
                Return GroupedView("Mails by Site", "Ticket.SiteURL", "Site")
            End Get
        End Property
        Public ReadOnly Property MAILS_SITE_LIST As String
            Get
                Return GroupedView("Mails by Site and List", "Ticket.SharePointListKey", "Site and list")
            End Get
        End Property
        Public ReadOnly Property TICKET_ASSIGNED_TO As String
            Get
                Return GroupedView("Tickets by Technician", "Ticket.AssignTo", "Assigned to")
            End Get
        End Property
        Public ReadOnly Property TICKET_CATEGORIES_TYPES As String
            Get
                Return GroupedView("Tickets by Category", "Ticket.ProblemCategory", "Category")
            End Get
        End Property
        Public ReadOnly Property TICKET_COMPANIES As String
            Get
                Return GroupedView("Tickets by Company", "Ticket.CallerCompany", "Company")
            End Get
        End Property
        Public ReadOnly Property TICKET_SLAS As String
            Get
                Return GroupedView("Tickets by Service Level", "Ticket.ServiceLevel", "Service level")
            End Get
        End Property
        Public ReadOnly Property TICKET_SHAREPOINT_LISTS As String
            Get
                Return GroupedView("Tickets by List", "Ticket.SharePointListKey", "List")
            End Get
        End Property
        Public ReadOnly Property TICKET_ID As String
            Get
                Return GroupedView("Tickets by ID", "Ticket.PrefixCodeID", "Ticket")
            End Get
        End Property
        Public ReadOnly Property TICKET_STATUS As String
            Get
                Return GroupedView("Tickets by Status", "Ticket.ProblemStatus", "Status")
            End Get
        End Property
        Public ReadOnly Property KB_AUTHORS As String
            Get
                Return GroupedView("Articles by Author", "KB.Author", "Author")
            End Get
        End Property
        Public ReadOnly Property KB_CATEGORIES_TYPES As String
            Get
                Return GroupedView("Articles by Category", "Ticket.ProblemCategory", "Category")
            End Get
        End Property
        Public ReadOnly Property KB_ID As String
            Get
                Return GroupedView("Articles by ID", "Ticket.ID", "Article")
            End Get
        End Property

        ''' <summary>
        ''' The phrase table that mGenericLang.subReadPhrases reads: one line per phrase field of
        ''' mLanguages, its English text in every language column (no translations are to be had).
        ''' </summary>
        Public ReadOnly Property TIT As String
            Get
                Dim sb As New StringBuilder
                For Each f As Reflection.FieldInfo In GetType(mLanguages).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                    If f.FieldType IsNot GetType(String) OrElse f.IsLiteral Then Continue For
                    Dim strText As String = Replace(Replace(CStr(f.GetValue(Nothing) & ""), vbCrLf, "[NEXT_LINE]"), vbTab, " ")
                    sb.Append(f.Name)
                    For i As Integer = 1 To 8
                        sb.Append(vbTab).Append(strText)
                    Next
                    sb.Append(vbCrLf)
                Next
                Return sb.ToString
            End Get
        End Property

        ''' <summary>
        ''' The statistics database template: an empty file, which the Access stand-in (over
        ''' SQLite) opens as an empty database; the statistics manager (088) builds tblTable in it.
        ''' </summary>
        Public ReadOnly Property OLAP As Byte()
            Get
                Return New Byte() {}
            End Get
        End Property

    End Module

    ''' <summary>The helper's images (absent): blank placeholders of toolbar size.</summary>
    Public Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(16, 16)
        End Function
        Public ReadOnly Property KB As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Public ReadOnly Property Save As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Public ReadOnly Property mail As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Public ReadOnly Property mht As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Public ReadOnly Property pdf As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Public ReadOnly Property shutdown As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Public ReadOnly Property worddoc As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Public ReadOnly Property xps As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
    End Module

End Namespace
