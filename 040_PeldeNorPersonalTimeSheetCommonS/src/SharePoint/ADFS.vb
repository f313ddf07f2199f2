Imports System.Net

Namespace PeldeNor.SharePoint
    ''' <summary>
    ''' Sign-in to a SharePoint site behind a federation service (STS) with user name and password:
    ''' a client context for the site carrying the user's network credential (cCSOM.Authenticate, ADFS mode).
    ''' </summary>
    Public Class ADFS
        Private objCookies As New CookieContainer

        Public Function GetADFSUserNameMixedAuthenticatedContext(ByVal strSiteURL As String, ByVal strUserName As String, ByVal strPassword As String, ByVal strDomain As String, ByVal strSTS As String, ByVal strIdpId As String, ByVal intTimeoutMinutes As Integer) As Microsoft.SharePoint.Client.ClientContext
            Dim ctx As New Microsoft.SharePoint.Client.ClientContext(strSiteURL)
            ctx.Credentials = New NetworkCredential(strUserName, strPassword, strDomain)
            ctx.RequestTimeout = intTimeoutMinutes * 60000
            Return ctx
        End Function

        ''' <summary>The cookies the lists web service sends with its calls.</summary>
        Public Function GetCookieContainerSAML() As CookieContainer
            Return objCookies
        End Function
    End Class
End Namespace
