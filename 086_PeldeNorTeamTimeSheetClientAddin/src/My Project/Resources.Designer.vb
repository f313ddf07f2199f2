' The add-in's resources (My.Resources.Appointment, .Task, .Resources): the XML of the saved
' Outlook views the add-in adds to calendar and task folders (a table or calendar view of the time
' sheet fields, grouped or filtered on them), and the drop-down image of the fields dialog.
Namespace My.Resources

    Friend Module ViewXml
        Private Const PS As String = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/"
        Friend Function Build(ByVal blnTask As Boolean, ByVal strType As String, ByVal strFilter As String, ByVal strGroup As String) As String
            Dim strDue As String = If(blnTask, "urn:schemas:httpmail:duedate", "urn:schemas:calendar:dtend")
            Dim strStart As String = If(blnTask, "http://schemas.microsoft.com/mapi/id/{00062003-0000-0000-C000-000000000046}/81040040", "urn:schemas:calendar:dtstart")
            Dim sb As New System.Text.StringBuilder
            If strType = "calendar" Then
                sb.Append("<?xml version=""1.0""?><view type=""calendar""><viewname>Calendar</viewname><viewstyle>font-family:Segoe UI;font-size:8pt</viewstyle><mode>1</mode><startfield>" & strStart & "</startfield><endfield>" & strDue & "</endfield>")
            Else
                sb.Append("<?xml version=""1.0""?><view type=""table""><viewname>Table</viewname><viewstyle>table-layout:fixed;width:100%;font-family:Segoe UI;font-size:8pt</viewstyle>")
                AddColumn(sb, "Subject", "urn:schemas:httpmail:subject", "string")
                AddColumn(sb, If(blnTask, "Start Date", "Start"), strStart, "datetime")
                AddColumn(sb, If(blnTask, "Due Date", "End"), strDue, "datetime")
                AddColumn(sb, "Project", PS & "ProjectValue", "string")
                AddColumn(sb, "Activity", PS & "ActivityValue", "string")
                AddColumn(sb, "Reported ID", PS & "ReportedID", "string")
                AddColumn(sb, "Reported Date", PS & "ReportedDate", "datetime")
                For Each strField As String In Split(strGroup, ",")
                    If strField = "" Then Continue For
                    Dim strProp As String = If(strField = "DUE", strDue, PS & strField)
                    sb.Append("<groupby><order><heading>" & strField & "</heading><prop>" & strProp & "</prop><type>string</type><sortdescending>0</sortdescending></order></groupby>")
                Next
            End If
            Select Case strFilter
                Case "reported" : sb.Append("<filter>(""" & PS & "ReportedID"" &lt;&gt; '')</filter>")
                Case "unreported" : sb.Append("<filter>(""" & PS & "ReportedID"" IS NULL OR """ & PS & "ReportedID"" = '')</filter>")
                Case "noproject" : sb.Append("<filter>(""" & PS & "ProjectValue"" IS NULL OR """ & PS & "ProjectValue"" = '')</filter>")
                Case "noactivity" : sb.Append("<filter>(""" & PS & "ActivityValue"" IS NULL OR """ & PS & "ActivityValue"" = '')</filter>")
                Case "noprojectactivity" : sb.Append("<filter>((""" & PS & "ProjectValue"" IS NULL OR """ & PS & "ProjectValue"" = '') AND (""" & PS & "ActivityValue"" IS NULL OR """ & PS & "ActivityValue"" = ''))</filter>")
            End Select
            sb.Append("</view>")
            Return sb.ToString()
        End Function
        Private Sub AddColumn(ByVal sb As System.Text.StringBuilder, ByVal strHeading As String, ByVal strProp As String, ByVal strType As String)
            sb.Append("<column><heading>" & strHeading & "</heading><prop>" & strProp & "</prop><type>" & strType & "</type><width>80</width></column>")
        End Sub
    End Module

    Friend Class Appointment
        Friend Shared ReadOnly Property Reported_ID() As String
            Get
                Return ViewXml.Build(False, "table", "", "ReportedID")
            End Get
        End Property
        Friend Shared ReadOnly Property Reported_State() As String
            Get
                Return ViewXml.Build(False, "table", "", "ReportedState")
            End Get
        End Property
        Friend Shared ReadOnly Property Project_and_Activity() As String
            Get
                Return ViewXml.Build(False, "table", "", "ProjectValue,ActivityValue")
            End Get
        End Property
        Friend Shared ReadOnly Property Project() As String
            Get
                Return ViewXml.Build(False, "table", "", "ProjectValue")
            End Get
        End Property
        Friend Shared ReadOnly Property Activity() As String
            Get
                Return ViewXml.Build(False, "table", "", "ActivityValue")
            End Get
        End Property
        Friend Shared ReadOnly Property Reported_Date__Filtered_() As String
            Get
                Return ViewXml.Build(False, "table", "reported", "ReportedDate")
            End Get
        End Property
        Friend Shared ReadOnly Property Due_Date() As String
            Get
                Return ViewXml.Build(False, "table", "", "DUE")
            End Get
        End Property
        Friend Shared ReadOnly Property Items_without_Project__Filtered_() As String
            Get
                Return ViewXml.Build(False, "table", "noproject", "")
            End Get
        End Property
        Friend Shared ReadOnly Property Items_without_Activity__Filtered_() As String
            Get
                Return ViewXml.Build(False, "table", "noactivity", "")
            End Get
        End Property
        Friend Shared ReadOnly Property Items_Without_Project_and_Activity__Filtered_() As String
            Get
                Return ViewXml.Build(False, "table", "noprojectactivity", "")
            End Get
        End Property
        Friend Shared ReadOnly Property Reported_Items__Filtered_() As String
            Get
                Return ViewXml.Build(False, "table", "reported", "")
            End Get
        End Property
        Friend Shared ReadOnly Property Unreported_Items__Filtered_() As String
            Get
                Return ViewXml.Build(False, "table", "unreported", "")
            End Get
        End Property
        Friend Shared ReadOnly Property Calendar_view_of_Reported_Items__Filtered_() As String
            Get
                Return ViewXml.Build(False, "calendar", "reported", "")
            End Get
        End Property
        Friend Shared ReadOnly Property Calendar_view_of_Unreported_Items__Filtered_() As String
            Get
                Return ViewXml.Build(False, "calendar", "unreported", "")
            End Get
        End Property
    End Class

    Friend Class Task
        Friend Shared ReadOnly Property TReported_ID() As String
            Get
                Return ViewXml.Build(True, "table", "", "ReportedID")
            End Get
        End Property
        Friend Shared ReadOnly Property TReported_State() As String
            Get
                Return ViewXml.Build(True, "table", "", "ReportedState")
            End Get
        End Property
        Friend Shared ReadOnly Property TProject_and_Activity() As String
            Get
                Return ViewXml.Build(True, "table", "", "ProjectValue,ActivityValue")
            End Get
        End Property
        Friend Shared ReadOnly Property TProject() As String
            Get
                Return ViewXml.Build(True, "table", "", "ProjectValue")
            End Get
        End Property
        Friend Shared ReadOnly Property TActivity() As String
            Get
                Return ViewXml.Build(True, "table", "", "ActivityValue")
            End Get
        End Property
        Friend Shared ReadOnly Property TReported_Date__Filtered_() As String
            Get
                Return ViewXml.Build(True, "table", "reported", "ReportedDate")
            End Get
        End Property
        Friend Shared ReadOnly Property TDue_Date() As String
            Get
                Return ViewXml.Build(True, "table", "", "DUE")
            End Get
        End Property
        Friend Shared ReadOnly Property TItems_without_Project__Filtered_() As String
            Get
                Return ViewXml.Build(True, "table", "noproject", "")
            End Get
        End Property
        Friend Shared ReadOnly Property TItems_without_Activity__Filtered_() As String
            Get
                Return ViewXml.Build(True, "table", "noactivity", "")
            End Get
        End Property
        Friend Shared ReadOnly Property TItems_Without_Project_and_Activity__Filtered_() As String
            Get
                Return ViewXml.Build(True, "table", "noprojectactivity", "")
            End Get
        End Property
        Friend Shared ReadOnly Property TReported_Items__Filtered_() As String
            Get
                Return ViewXml.Build(True, "table", "reported", "")
            End Get
        End Property
        Friend Shared ReadOnly Property TUnreported_Items__Filtered_() As String
            Get
                Return ViewXml.Build(True, "table", "unreported", "")
            End Get
        End Property
        Friend Shared ReadOnly Property TCalendar_view_of_Reported_Items__Filtered_() As String
            Get
                Return ViewXml.Build(True, "calendar", "reported", "")
            End Get
        End Property
        Friend Shared ReadOnly Property TCalendar_view_of_Unreported_Items__Filtered_() As String
            Get
                Return ViewXml.Build(True, "calendar", "unreported", "")
            End Get
        End Property
    End Class

    Friend Class Resources
        ''' <summary>The small drop-down arrow shown beside the fields dialog's lists.</summary>
        Friend Shared ReadOnly Property dropdown() As System.Drawing.Bitmap
            Get
                Dim bmp As New System.Drawing.Bitmap(16, 16)
                Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                    g.Clear(System.Drawing.Color.Transparent)
                    g.FillPolygon(System.Drawing.Brushes.Black, New System.Drawing.Point() {New System.Drawing.Point(4, 6), New System.Drawing.Point(12, 6), New System.Drawing.Point(8, 11)})
                End Using
                Return bmp
            End Get
        End Property
    End Class

End Namespace
