' Dialog that gathers the title, URL name, template and permission choice for a new SharePoint
' sub-site under a given parent URL. The caller runs LoadSiteInfo first to set captions, the
' parent address and the template list, then shows the form. Create checks the required fields; if
' all are present it sets DialogResult to OK and hides the form instead of closing it, so the
' caller can still read the controls afterwards.
Imports PeldeNor.Core.SP
Imports PeldeNor.SharePoint.Helpers.SharePointHelpers
Imports Microsoft.SharePoint.Client

Public Class frmNewSite
    ''' <summary>
    ''' Parent URL passed to LoadSiteInfo; stays empty until that call.
    ''' </summary>
    Private ChosenSiteParentURL As String = ""


    ''' <summary>
    ''' Preselecting index 0 makes Blank Site the default, and inheriting permissions is ticked by
    ''' default; runtime errors go to the shared handler, with Erl giving the numbered line.
    ''' </summary>
    Public Sub LoadSiteInfo(ChosenSiteParentURL As String)
10:     On Error GoTo L0

        Call setupCaptions()

20:     Me.ChosenSiteParentURL = ChosenSiteParentURL
30:     lblParentSite.Text = fncClearEndSlash(ChosenSiteParentURL) & "/"
40:     chkSamePermission.Checked = True

50:     With cmbTemplate.Items
60:         .Add("Blank Site")
70:         .Add("Team Site")
80:         .Add("Document Workspace")
90:         .Add("Basic Meeting Workspace")
100:        .Add("Blank Meeting Workspace")
110:        .Add("Decision Meeting Workspace")
120:        .Add("Social Meeting Workspace")
130:        .Add("Multipage Meeting Workspace")
140:        .Add("Blog")
150:        .Add("Group Work Site")
160:        cmbTemplate.SelectedIndex = 0
        End With

180:    Exit Sub
L0:
190:    Call subGlobalErrorHandler(Err, Erl, "frmNewSite.LoadSiteInfo", "")
200:    Err.Clear()
    End Sub


    ''' <summary>
    ''' Checks run in order title, name, template; the first that fails writes its message to
    ''' lblWarning and leaves the dialog open, and text of only spaces counts as empty.
    ''' </summary>
    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
10:     On Error GoTo L0

20:     If Trim(tbTitle.Text) = "" Then
30:         lblWarning.Text = "Title for the sub-site is required!"
40:         Exit Sub
        End If

60:     If Trim(tbSiteName.Text) = "" Then
70:         lblWarning.Text = "Name for the sub-site is required!"
80:         Exit Sub
        End If

100:    If cmbTemplate.SelectedIndex = -1 Then
110:        lblWarning.Text = "You need to select a site template!"
120:        Exit Sub
        End If


140:    Me.DialogResult = DialogResult.OK
150:    Me.Hide()

160:    Exit Sub
L0:
170:    Call subGlobalErrorHandler(Err, Erl, "frmNewSite.frmNewSite_Load", "")
180:    Err.Clear()
    End Sub

    Private Sub setupCaptions()
10:     On Error GoTo L0

20:     Me.Text = LANG_ENTER_NEW_SITE_INFO
40:     lblSiteTitle.Text = LANG_TITLE
60:     lblURLName.Text = LANG_URL_NAME
80:     lblLanguage.Text = LANG_LANGUAGE
90:     chkSamePermission.Text = LANG_USE_SAME_PERMISSIONS_AS_PARENT_SITE
70:     lblDescription.Text = LANG_DESCRIPTION
30:     lblNewSite.Text = LANG_NEW_SITE
50:     lblTemplate.Text = LANG_TEMPLATE
100:    lblMandatoryFields.Text = LANG_MANDATORY_FIELDS
110:    cmdCreate.Text = LANG_CREATE
120:    cmdCancel.Text = LANG_CANCEL
130:    Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "frmNewSite.setupCaptions", "")
150:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Hides the form like Create does, so the caller tells the two outcomes apart only by
    ''' DialogResult.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub frmNewSite_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = False
    End Sub
End Class
