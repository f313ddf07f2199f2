Imports Microsoft.SharePoint.Client

Namespace Global.PeldeNor.Core.SP

    ''' <summary>
    ''' SharePoint helpers shared by the parts that use cSharePointConnection: the sign-in values of
    ''' the current session, the list and field types, and the list-view address rules.
    ''' </summary>
    Public Module mSharePoint

        Public Enum SPAuthenticationMode
            DefaultCredentials = 0
            NTLM = 1
            Forms = 2
            Office365 = 3
        End Enum

        Public Enum CSOMErrorType
            NoError = 0
            ListDontExist = 1
            WrongUserNamePassword = 2
            SiteNotFound = 3
            NetworkError = 4
            OtherError = 5
        End Enum


        Public Enum SharePointSiteType
            BlankSite = 0
            TeamSite = 1
            ProjectSite = 2
            DocumentCenter = 3
            Blog = 4
            BasicMeetingWorkspace = 5
            BlankMeetingWorkspace = 6
            DecisionMeetingWorkspace = 7
            SocialMeetingWorkspace = 8
            MultipageMeetingWorkspace = 9
            DocumentWorkspace = 10
            GroupWorkSite = 11
        End Enum

        Public Enum SharePointUserProfileData
            DisplayName = 0
            Email = 1
            LoginName = 2
            JobTitle = 3
            Department = 4
            IsSiteAdmin = 5
            IsActive = 6
            MobilePhone = 7
            GUID = 8
            TimeZone = 9
            Time24 = 10
        End Enum

        Public Enum enSharePointListType
            GenericList = 100
            Tasks = 107
            Events = 106
            Contacts = 105
            IssueTracking = 1100
        End Enum

        ''' <summary>
        ''' One column change for cCSOM.UpdateFieldSchemaOfListBatch.
        ''' </summary>
        Public Class SPFieldUpdate
            Public InternalName As String = ""
            Public DisplayName As String = ""
            Public DataType As FieldType = FieldType.Text
            Public FillInChoice As Boolean
            Public blnMultiSelect As Boolean
            Public ChoiceList As New List(Of String)
            Public FullHTML As Boolean
            Public RichText As Boolean
            Public MultipleValues As Boolean
        End Class

        'Sign-in values of the current session, read by cCSOM
        Public UserName As String = ""
        Public Password As String = ""
        Public Domain As String = ""
        Public AuthenticationMode As SPAuthenticationMode = SPAuthenticationMode.DefaultCredentials

        ''' <summary>
        ''' "/sites/team/Lists/Tickets/AllItems.aspx" gives "/Lists/Tickets/AllItems.aspx", the part
        ''' that follows the site address; a library view "/sites/team/Docs/Forms/AllItems.aspx"
        ''' gives "/Docs/Forms/AllItems.aspx".
        ''' </summary>
        Public Function GetListViewURLRelative(ByVal strDefaultViewUrl As String) As String
10:         On Error GoTo PROC_ERR
20:         Dim intPos As Integer = InStr(1, strDefaultViewUrl, "/Lists/", CompareMethod.Text)
30:         If intPos > 0 Then Return Mid(strDefaultViewUrl, intPos)
40:         intPos = InStr(1, strDefaultViewUrl, "/Forms/", CompareMethod.Text)
50:         If intPos > 0 Then
60:             Dim intStart As Integer = InStrRev(strDefaultViewUrl, "/", intPos - 1)
70:             Return Mid(strDefaultViewUrl, intStart)
80:         End If
90:         intPos = InStrRev(strDefaultViewUrl, "/")
100:        If intPos > 1 Then intPos = InStrRev(strDefaultViewUrl, "/", intPos - 1)
110:        Return Mid(strDefaultViewUrl, Math.Max(intPos, 1))
PROC_ERR:
120:        PeldeNor.SharePoint.DatabaseExporter.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSharePoint.GetListViewURLRelative")
            Return ""
        End Function

        ''' <summary>
        ''' Sorts a failed request: a missing list, a refused sign-in, an unknown site or a network
        ''' failure.
        ''' </summary>
        Public Function GetErrorType(ByVal objError As ErrObject) As CSOMErrorType
            If objError Is Nothing OrElse objError.Number = 0 Then Return CSOMErrorType.NoError
            Return GetErrorTypeFromText(objError.Description)
        End Function

        Public Function GetErrorTypeFromText(ByVal strDescription As String) As CSOMErrorType
            Dim strText As String = LCase(strDescription)
            If InStr(strText, "does not exist") > 0 AndAlso (InStr(strText, "list") > 0) Then Return CSOMErrorType.ListDontExist
            If InStr(strText, "(401)") > 0 Or InStr(strText, "(403)") > 0 Or InStr(strText, "unauthorized") > 0 Or InStr(strText, "forbidden") > 0 Then Return CSOMErrorType.WrongUserNamePassword
            If InStr(strText, "(404)") > 0 Or InStr(strText, "file not found") > 0 Then Return CSOMErrorType.SiteNotFound
            If InStr(strText, "unable to connect") > 0 Or InStr(strText, "name could not be resolved") > 0 Then Return CSOMErrorType.NetworkError
            Return CSOMErrorType.OtherError
        End Function

        ''' <summary>
        ''' Field element for AddFieldAsXml: a plain text, note, number, date, yes/no or choice
        ''' column named strInternalName.
        ''' </summary>
        Public Function NewFieldSP(ByVal blnRequired As Boolean, ByVal strInternalName As String, ByVal intType As FieldType, Optional ByVal blnPlainText As Boolean = True, Optional ByVal strDisplayName As String = "") As String
            Dim strType As String = intType.ToString
            If strDisplayName = "" Then strDisplayName = strInternalName
            Dim strXml As String = "<Field Type=*" & strType & "* Name=*" & strInternalName & "* StaticName=*" & strInternalName & "* DisplayName=*" & System.Security.SecurityElement.Escape(strDisplayName) & "* Required=*" & IIf(blnRequired, "TRUE", "FALSE") & "*"
            If intType = FieldType.Note Then strXml = strXml & " RichText=*" & IIf(blnPlainText, "FALSE", "TRUE") & "* NumLines=*6*"
            strXml = strXml & " />"
            Return Replace(strXml, "*", Chr(34))
        End Function

    End Module

End Namespace
