' Handles the settings form's help, licence and Bates template controls. Link labels hand off to
' helper routines for purchasing, checking for updates, opening the help PDF, the knowledge base
' and the product page. The licence and Bates buttons open modal dialogs. Once a dialog closes,
' the form is closed and released under Resume Next, and Err is cleared. Other errors go to the
' global handler with the line label from Erl. Bates templates are ".bprofile" files in the
' templates folder, named after the selected list entry, and creating or deleting one reloads the
' template list.
#Region "Imports"
Imports PeldeNor.FileToPDFHelper
#End Region

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

#Region "Help and update"
    Private Sub lblUpgradeNow_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblUpgradeNow.LinkClicked
        mUrl.PurchaseUrl()
    End Sub

    Private Sub chkNewUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles chkNewUpdate.LinkClicked

        subCheckUpgrade(False)
    End Sub

    Private Sub lblPurchase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblPurchase.LinkClicked
        PurchaseUrl()
    End Sub

    Private Sub lblHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblHelp.LinkClicked
        mMain.OpenHelpPDFFile()
    End Sub

    Private Sub lblFAQs_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblFAQs.LinkClicked
        KbUrl()
    End Sub

    Private Sub lblHomePage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblHomePage.LinkClicked
        ProductUrl()
    End Sub

    ''' <summary>
    ''' Numbered labels feed Erl, so the global handler can report which step failed.
    ''' </summary>
    Private Sub cmdLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLicense.Click
10:     On Error GoTo PROC_ERR
        Dim objFrm As fLicense

20:     objFrm = New fLicense

        'Modal so will wait for close to finish off code
30:     objFrm.ShowDialog()

40:     On Error Resume Next
50:     objFrm.Close()
60:     objFrm = Nothing

        ' Clear any errors from close window if not open
70:     Err.Clear()

        'Enable save button if required
80:     cmdSave.Enabled = mLicense.blnEval
90:     lblPurchase.Visible = Not mLicense.blnRegistered
PROC_EXIT:
110:    Exit Sub

PROC_ERR:
120:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSettings.cmdAbout_Click")
        Resume PROC_EXIT
    End Sub

#End Region

#Region "Bates"
    ''' <summary>
    ''' An edit needs a selected template; the dialog gets that name and runs in settings mode.
    ''' </summary>
    Private Sub cbEditBates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEditBates.Click
        Dim objFrm As frmBates
10:     On Error GoTo PROC_ERR
20:     Dim TempName As String = ""

30:     TempName = lbTemplatesBates.SelectedItem

50:     If TempName <> "" Then

60:         objFrm = New frmBates

70:         objFrm.TemplateNameToEdit = TempName
80:         objFrm.blnSettingsMode = True

90:         If objFrm.ShowDialog() = DialogResult.OK Then

100:        End If

110:        On Error Resume Next
120:        objFrm.Close()
130:        objFrm = Nothing

            ' Clear any errors from close window if not open
140:        Err.Clear()

150:    End If

PROC_EXIT:
160:    Exit Sub

PROC_ERR:
170:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cbEditBates_Click")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' An empty TemplateNameToEdit opens the Bates dialog for a new template rather than an
    ''' existing one.
    ''' </summary>
    Private Sub cbNewBates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNewBates.Click
        Dim objFrm As frmBates
10:     On Error GoTo PROC_ERR

20:     objFrm = New frmBates

30:     objFrm.TemplateNameToEdit = ""

40:     objFrm.blnSettingsMode = True

50:     If objFrm.ShowDialog() = DialogResult.OK Then
60:         LoadTemplatesToComboBox(True)
70:     End If


' The normal path falls through to this label, and the dialog is closed and released here.
PROC_EXIT:
80:     On Error Resume Next
90:     objFrm.Close()
100:    objFrm = Nothing


        ' Clear any errors from close window if not open
110:    Err.Clear()

120:    Exit Sub

' This handler has no Resume and simply reaches End Sub, so the close step above is not run after
' an error.
PROC_ERR:
130:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cbNewBates_Click")


    End Sub

    ''' <summary>
    ''' Deleting maps the selected entry to a file, for example entry "Legal" becomes
    ''' "Legal.bprofile" in the templates folder with one backslash between.
    ''' </summary>
    Private Sub cbDeleteBates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDeleteBates.Click
10:     On Error GoTo PROC_ERR
20:     Dim TempName As String = ""
30:     Dim fileName As String = ""

40:     TempName = lbTemplatesBates.SelectedItem

50:     If TempName <> "" Then

60:         fileName = fncClearEndSlash(GetTemplatesFolder) & "\" & TempName & ".bprofile"

70:         If My.Computer.FileSystem.FileExists(fileName) = True Then

                ' Resume Next lets a failed delete be ignored, so the list is still reloaded
                ' afterwards.
                On Error Resume Next
80:             My.Computer.FileSystem.DeleteFile(fileName)
                Err.Clear()

90:         End If

100:        LoadTemplatesToComboBox(True)

110:    End If


PROC_EXIT:
120:    Exit Sub


PROC_ERR:
130:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cbDeleteBates_Click")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' List items map to tabs by position: the item at index 2 selects the third tab. The event
    ''' also fires on deselection, which sets the same index again.
    ''' </summary>
    Private Sub ListView1_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        TabControl1.SelectedIndex = e.ItemIndex
    End Sub

#End Region

End Class
