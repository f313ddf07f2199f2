Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.LocalStore

''' <summary>
''' A fresh local SharePoint store, mail store and registry key for each test; the team's
''' settings site chosen (the settings list is made on it), and on demand a ticket list the
''' admin has configured with its field mappings, and a technician.
''' </summary>
Public Class TicketSite
    Implements IDisposable

    Public Const REG_KEY As String = "Software\PeldeNor\TIT"
    Public ReadOnly StoreRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "tit-store-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly MailRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "tit-mail-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly SiteUrl As String = "http://127.0.0.1/sites/helpdesk" & Guid.NewGuid.ToString("N").Substring(0, 6)
    Private ReadOnly m_Saved As String
    Public ReadOnly Dialogs As New DialogWatcher

    Public Shared ReadOnly TicketFields As String()() = {
        New String() {"Subject", "Title", "Text"}, New String() {"HTMLBody", "TITBody", "Note"},
        New String() {"SenderName", "TITCaller", "Text"}, New String() {"SenderEmailAddress", "TITCallerEmail", "Text"},
        New String() {"ProblemStatus", "TITStatus", "Text"}, New String() {"AssignTo", "TITAssignTo", "Text"},
        New String() {"DueDate", "TITDueDate", "DateTime"}, New String() {"ResponseDate", "TITResponseDate", "DateTime"},
        New String() {"Resolved", "TITResolved", "Boolean"}, New String() {"ServiceLevel", "TITServiceLevel", "Text"},
        New String() {"TITDueDateTracking", "TITDueDateTracking", "Boolean"}}

    Public Sub New()
        m_Saved = SaveKey(REG_KEY)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(REG_KEY, False)
        SiteStore.RootFolder = StoreRoot
        Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", StoreRoot)
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", MailRoot)
        mGenericLang.InitializeLanguagePhrases()
        mVariables.dicSharePointConnections.Clear()
        mVariables.objSettingsDataSharePoint = Nothing
        mVariables.objMySettings = New cMySettings With {.SharePointSettingsSiteURL = SiteUrl}
        mVariables.objMySettings.SaveSettings()
        mVariables.objTeamSettings = New cTeamSettings
    End Sub

    ''' <summary>The ticket list "Tickets" with its columns, configured with prefix INC.</summary>
    Public Function AddTicketList() As cConfiguredList
        Using ctx As New ClientContext(SiteUrl)
            Dim lst = ctx.Web.Lists.Add(New ListCreationInformation With {.Title = "Tickets", .TemplateType = ListTemplateType.GenericList})
            For Each f In TicketFields
                If f(1) <> "Title" Then lst.Fields.AddFieldAsXml(mSharePoint.NewFieldSP(False, f(1), mSharePoint.GetEquivalentSharePointDataType(f(2)), f(0).StartsWith("TIT")), False, AddFieldOptions.AddFieldInternalNameHint)
            Next
            ctx.ExecuteQuery()
        End Using
        Dim objList As New cConfiguredList With {.ListSiteURL = SiteUrl, .ListName = "Tickets", .ListGUID = "", .PrefixCode = "INC", .Mappings = New cMappings, .intSharePointDataTypeForTechnician = 1, .intSharePointDataTypeForCaller = 1}
        For Each f In TicketFields
            objList.Mappings.dicList.Add(f(0), New cMapping With {.OutlookField = f(0), .SharePointField = f(1)})
        Next
        With mVariables.objTeamSettings
            .objConfiguredListsMail.DicList.Add(GetKeyName(SiteUrl, "Tickets"), objList)
            Assert.True(CBool(.SaveConfiguredList("strTPS1", .objConfiguredListsMail.ToStringValues)))
        End With
        mVariables.objSelectedConfigureList = objList
        Return objList
    End Function

    ''' <summary>A technician of the team (name and address).</summary>
    Public Sub AddTechnician(strName As String, strEmail As String)
        With mVariables.objTeamSettings
            .dicTechnicians.dicList.Add(LCase(strName), New cTechnician With {.Name = strName, .Email = strEmail})
            Assert.True(.SaveGlobalSettings(enGlobalSettings.Technicians))
        End With
    End Sub

    Public Shared Function SaveKey(strKey As String) As String
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strKey)
            If k Is Nothing Then Return Nothing
            Dim sb As New System.Text.StringBuilder
            For Each n In k.GetValueNames()
                sb.Append(n).Append(ChrW(1)).Append(CStr(k.GetValue(n))).Append(ChrW(2))
            Next
            Return sb.ToString
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Dialogs.Dispose()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(REG_KEY, False)
        If m_Saved IsNot Nothing Then
            Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REG_KEY)
                For Each pair In m_Saved.Split(ChrW(2))
                    If pair = "" Then Continue For
                    Dim a = pair.Split(ChrW(1))
                    k.SetValue(a(0), a(1))
                Next
            End Using
        End If
        For Each d In New String() {StoreRoot, MailRoot}
            Try
                IO.Directory.Delete(d, True)
            Catch
            End Try
        Next
    End Sub
End Class
