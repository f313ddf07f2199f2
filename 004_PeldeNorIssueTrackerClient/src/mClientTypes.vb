''' <summary>
''' Types the client's files use that the first commit holds nowhere: the caller data a result row
''' keeps in the tag of its second column, and the actions run on a ticket opened from the list.
''' </summary>
Public Class CallerEmailAndToData
    Public FieldCallerEmail As String = ""
    Public FieldTo As String = ""
    Public Resolved As Boolean
    Public Rejected As Boolean
    Public AssociatedUsers As String = ""
    Public CallerName As String = ""

    ''' <summary>
    ''' The six fields GetEmailAndToDataFromText reads back: caller e-mail|to|resolved|rejected|
    ''' associated users|caller name, the flags as -1 or 0.
    ''' </summary>
    Public Function ToText() As String
        ToText = FieldCallerEmail & "|" & FieldTo & "|" & CInt(Resolved) & "|" & CInt(Rejected) & "|" & AssociatedUsers & "|" & CallerName
    End Function
End Class

''' <summary>What frmSearch's background worker does with the ticket picked in the list.</summary>
Public Enum enticketActionMode
    eOpenTicket = 0
    eReplyWithPastConversation = 1
    eReplyWithTemplate = 2
End Enum

Partial Public Class frmSearch
    ''' <summary>A ticket list's address, its prefix code and the count of tickets found in it.</summary>
    Public Class cListUrlAndPrefixCode
        Public ListUrl As String
        Public Count As Integer
        Public PrefixCode As String
    End Class
End Class

''' <summary>What the settings window sends the add-in over the pipe (as 037's dialogs: 555, reload the settings).</summary>
Public Enum enumEventCode
    eveSettingsSaved = 555
End Enum

''' <summary>
''' Pipe messages to the add-in: "4|entry ID|" asks it to open the saved draft (the code mMain's
''' reply paths send).
''' </summary>
Public Module mConstants
    Public Enum MessageFromToClient
        OpenEmailEdit = 4
    End Enum
End Module

''' <summary>The same message under the name the template reply uses.</summary>
Public Module MapiMessages
    Public Enum MessageToMainThread
        ThrowMessageIDToCaller = 4
    End Enum
End Module

''' <summary>A small progress window for publishing a whole folder: a label over a progress bar.</summary>
Public Class frmProgressDialog2
    Inherits System.Windows.Forms.Form

    Public pb As New ProgressBar
    Public lblProgress As New Label

    Public Sub New()
        Me.Text = mVariables.ApplicationTitle
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 70)
        lblProgress.SetBounds(10, 8, 340, 20)
        pb.SetBounds(10, 36, 340, 18)
        Me.Controls.Add(lblProgress)
        Me.Controls.Add(pb)
    End Sub
End Class

''' <summary>
''' Helpers the client's files call that the helper library (005) does not hold.
''' </summary>
Public Module mClientHelpers

    ''' <summary>
    ''' True when a ticket list cannot be searched: no site or list, or no field mappings (at least
    ''' Subject must be mapped), so no query can be built for it.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function INSERTFAULTY(ByVal objList As cConfiguredList) As Boolean
        If objList Is Nothing Then Return True
        If Trim(objList.ListSiteURL & "") = "" Then Return True
        If Trim(objList.ListName & "") = "" And Trim(objList.ListGUID & "") = "" Then Return True
        If objList.Mappings Is Nothing Then Return True
        Return Not objList.Mappings.dicList.ContainsKey("Subject")
    End Function

    ''' <summary>Starts Redemption and its RDO session once; later calls find the session open.</summary>
    Public Sub InitializeOutlookRedemptionAPI()
        On Error GoTo L0
10:     If mRedemption.objRdoSession Is Nothing Then
20:         Call mRedemption.funcStartRedemption()
30:         Call mRedemption.StartRdoSession()
40:     End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "OutlookCode.InitializeOutlookRedemptionAPI", "")
    End Sub

    ''' <summary>The RDO folder of the entry and store IDs; Nothing when it cannot be opened.</summary>
    Public Function GetOutlookFolderFromStoreIDEntryID_RDO(ByVal EntryID As String, Optional ByVal StoreID As String = "") As Object
        On Error GoTo L0
10:     If EntryID = "" Or mRedemption.objRdoSession Is Nothing Then Return Nothing
20:     If StoreID <> "" Then Return mRedemption.objRdoSession.GetFolderFromID(EntryID, StoreID)
30:     Return mRedemption.objRdoSession.GetFolderFromID(EntryID)
L0:
        Return Nothing
    End Function

    ''' <summary>
    ''' A name Windows takes as a file name: colons become dashes and slashes dots, and the other
    ''' refused characters go, so "a/b:c?" gives "a.b-c".
    ''' </summary>
    Public Function GetValidWindowsFileName2(ByVal strRawFileName As String) As String
        Dim strResult As String = strRawFileName & ""
        strResult = Replace(strResult, ":", "-")
        strResult = Replace(strResult, "/", ".")
        strResult = Replace(strResult, "\", ".")
        For Each strChar As String In New String() {"?", "*", "<", ">", "[", "]", "|", """", "'"}
            strResult = Replace(strResult, strChar, "")
        Next
        Return strResult
    End Function

    ''' <summary>"c:\documents\chapter1.doc" gives "c:\documents\chapter1"; a name without a dot stays as it is.</summary>
    Public Function GetFilePathWithoutExtension(ByVal strFileName As String) As String
        Dim intDot As Integer = InStrRev(strFileName & "", ".")
        Dim intSlash As Integer = Math.Max(InStrRev(strFileName & "", "\"), InStrRev(strFileName & "", "/"))
        If intDot <= intSlash Then Return strFileName
        Return Left(strFileName, intDot - 1)
    End Function

End Module
