' Takes a message naming a handoff file, reads an Outlook store ID, entry ID and technician text
' from that file, tags the matching mail with those technicians in its folder view, then deletes
' the file. Two enums also number the admin settings sections and the choice between editing a
' ticket and adding to one.
Imports Microsoft.Office.Core

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Word


Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.modGlobals
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports PeldeNor.IssueTrackerHelper.modMain

Imports AddinExpress.MSO

Partial Public Module mMain

    ''' <summary>
    ''' The second pipe-separated field of iMsg is the file path, and the file must hold the store
    ''' ID, entry ID and technicians in that order. The file is deleted once it has been read, even
    ''' when it is empty or the mail is not found.
    ''' </summary>
    Public Sub TagProccessedEmailTechsOutlookView(ByVal iMsg As String)
10:
20:
30:
40:
50:
        Dim sEntryID, sStoreID, sTechs As String
        Dim arrParts() As String
        Dim sFile As String = ""
60:
70:     On Error GoTo ErrHandler
80:     Dim sText As String
        Dim oMail As Outlook.MailItem = Nothing
        ' A message with fewer than two fields fails on the next step and goes to ErrHandler.
        arrParts = Split(iMsg, "|")
100:    sFile = arrParts(1)
110:    If sFile <> "" Then
120:        If My.Computer.FileSystem.FileExists(sFile) Then
130:            sText = My.Computer.FileSystem.ReadAllText(sFile)
140:            If sText <> "" Then
90:                 arrParts = Split(sText, "|")
160:                sStoreID = arrParts(0)
150:                sEntryID = arrParts(1)
170:                sTechs = arrParts(2)
180:                On Error Resume Next
190:                oMail = mOutlookCode.ounCurrNameSpace.GetItemFromID(sEntryID, sStoreID)
200:                Err.Clear()
210:                If oMail IsNot Nothing Then
220:                    On Error Resume Next
230:                    Dim oFolder As Outlook.MAPIFolder = oMail.Parent
240:                    Err.Clear()
250:                    If oFolder IsNot Nothing Then
260:                        mOutlookView.AddTechnicianFieldToOutlookFolderView(oFolder)
270:                        mOutlookView.TagMailWithAssignedTechnician(oMail, sTechs, True)
280:                    End If
290:                    oFolder = Nothing
300:                End If
310:            End If
320:            My.Computer.FileSystem.DeleteFile(sFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
330:        End If
340:    End If
350:    Exit Sub
' Erl returns the numeric label of the failing line, so the labels tell the handler which step
' failed.
ErrHandler:
360:    subGlobalErrorHandler(Err, Erl, "Client.TagProccessedEmailTechsOutlookView", "")
    End Sub

    ''' <summary>
    ''' Each value is set explicitly, so adding or reordering members keeps the existing numbers; 13
    ''' is not assigned.
    ''' </summary>
    Public Enum eAdminSections
        SharePointSettingsList = 0
        OtherSettings = 1
        ClientSettingsConnection = 2
        SyncMode = 3
        ProblemsList = 4
        StausesList = 5
        CustomLists = 6
        TemplatesManager = 7
        NotificationOptions = 8
        MappingKB = 9
        TechniciansList = 10
        CustomFields = 11
        ReplyTemplates = 12
        ServiceLevel = 14
        CompaniesList = 15
        OutgoingAccount = 16
        GroupAlerts = 17
    End Enum

    Public Enum enTicketOpenAdd As Integer
        OpenTicketToEdit = 0
        AddToTicket = 1
    End Enum

End Module
