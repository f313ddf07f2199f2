''' <summary>
''' Outlook store look-ups of the personal KB client that no other part holds: a folder by its
''' store and entry IDs, a contact's e-mail address.
''' </summary>
Public Module mOutlookKBSP

    ''' <summary>The folder of that entry ID in that store, through the RDO session; Nothing when absent.</summary>
    Public Function GetOutlookFolderFromStoreIDEntryID_RDO(ByVal EntryID As String, ByVal StoreID As String) As Object
        On Error GoTo L0
        Dim objSession As Object = PeldeNor.PersonalKBHelper.mRedemption.objRdoSession
10:     If objSession Is Nothing Then
20:         objSession = CreateObject("Redemption.RDOSession")
30:         objSession.Logon()
40:         PeldeNor.PersonalKBHelper.mRedemption.objRdoSession = objSession
50:     End If
60:     Return objSession.GetFolderFromID(EntryID, StoreID)
L0:
70:     Call subGlobalErrorHandler(Err, Erl, "mOutlookKBSP.GetOutlookFolderFromStoreIDEntryID_RDO", "")
        Return Nothing
    End Function

    ''' <summary>A contact's first e-mail address ("" when it has none).</summary>
    Public Function GetEmailAddressFromRDOContact(ByVal objContact As Object) As String
        On Error Resume Next
        Dim strAddress As String = Trim(CStr(objContact.Email1Address & ""))
        If strAddress = "" Then strAddress = Trim(CStr(objContact.Email2Address & ""))
        If strAddress = "" Then strAddress = Trim(CStr(objContact.Email3Address & ""))
        Err.Clear()
        Return strAddress
    End Function

End Module

''' <summary>The progress window of a whole-folder publication: a label and a bar.</summary>
Public Class frmProgressDialog2
    Inherits System.Windows.Forms.Form

    Public pb As New ProgressBar
    Public lblProgress As New Label

    Public Sub New()
        Me.Text = "Personal Knowledgebase SP"
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 70)
        lblProgress.SetBounds(10, 8, 340, 20)
        pb.SetBounds(10, 36, 340, 18)
        Me.Controls.Add(lblProgress)
        Me.Controls.Add(pb)
    End Sub
End Class
