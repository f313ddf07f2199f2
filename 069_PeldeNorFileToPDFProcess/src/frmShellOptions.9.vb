' Handles events on the shell options form that edit the shared PDF output settings. The three
' remove links each reset one part of PDFParameters to a new empty structure, blank the matching
' default template name in objGlobalSettings, reset the status-strip item and hide the link.
' cmdBates fills PDFParameters.PDFBates from the Bates dialog and shows or hides the same link.
' Handlers with numbered lines send runtime errors to subGlobalErrorHandler with the Erl label and
' a location name.
Imports [Select].Pdf
Imports PeldeNor.FileToPDFHelper
Imports PeldeNor.FileToPDFHelper.mMain
Imports PeldeNor.FileToPDFHelper.mSettings

Partial Public Class frmShellOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigning a new sPDFSecurity drops every password value set earlier in one step rather than
    ''' clearing fields one by one.
    ''' </summary>
    Private Sub llRemoveSecurity_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llRemoveSecurity.LinkClicked
10:     On Error GoTo Err_Handler

20:     PDFParameters.PDFSecurity = New sPDFSecurity
30:     tsPasswordApplied.Text = "No Password Set"
40:     tsPasswordApplied.ImageKey = "NoPassword"

50:     mGlobal.objGlobalSettings.DefaultTemplateSecurity = ""
        ' This unlabelled line reports Erl 50 if it fails, since Erl gives the last label reached.
        llRemoveSecurity.Visible = False

60:     Exit Sub

' Erl and the location string passed here are what identify where the failure happened.
Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.llRemoveSecurity_LinkClicked")
    End Sub

    ''' <summary>
    ''' Labels 280 and 290 reuse numbers found in other handlers, so the location string is needed
    ''' to tell them apart.
    ''' </summary>
    Private Sub llRemoveWatermark_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llRemoveWatermark.LinkClicked
10:     On Error GoTo Err_Handler

20:     PDFParameters.PDFWatermark = New sPDFWatermark

280:    tsWatermarkApplied.ImageKey = "NoWatermark"
290:    tsWatermarkApplied.Text = "No Watermark"

50:     mGlobal.objGlobalSettings.DefaultTemplateWatermark = ""
        llRemoveWatermark.Visible = False

60:     Exit Sub

Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.llRemoveWatermark_LinkClicked")
    End Sub

    Private Sub llRemoveBates_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llRemoveBates.LinkClicked
10:     On Error GoTo Err_Handler

20:     PDFParameters.PDFBates = New sPDFBates
280:    tsBatesApplied.ImageKey = "NoBates"
290:    tsBatesApplied.Text = "No Bates"

50:     mGlobal.objGlobalSettings.DefaultTemplateBates = ""
        llRemoveBates.Visible = False

60:     Exit Sub

Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.llRemoveBates_LinkClicked")
    End Sub

    Private Sub optMultipleSeparateEmailAttachment_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleSeparateEmailAttachment.CheckedChanged
        ' Show output is hidden while separate email attachments is chosen and reappears when that
        ' option is cleared.
        chkShowOutput.Visible = Not optMultipleSeparateEmailAttachment.Checked
    End Sub

    ''' <summary>
    ''' Limits apply only after a user finishes resizing and never in single-file mode; a window 420
    ''' high snaps back to 500.
    ''' </summary>
    Private Sub frmShellOptions_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
10:     On Error GoTo Err_Handler

20:     If Not blnSingleFileMode Then
30:         If Me.Width < 800 Then
40:             Me.Width = 600
50:         End If
60:         If Me.Height < 500 Then
70:             Me.Height = 500
80:         End If
90:     End If

100:    Exit Sub

Err_Handler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions_ResizeEnd")

    End Sub

    Private Sub chkNewUpdate_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles chkNewUpdate.LinkClicked
        mUpgrade.subCheckUpgrade(False)
    End Sub

    Private Sub lvFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvFiles.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Only an OK result copies the dialog's values into PDFParameters.PDFBates and sets
    ''' blnInitializedPDFBates; any other result leaves the Bates settings as they were.
    ''' </summary>
    Private Sub cmdBates_Click(sender As Object, e As EventArgs) Handles cmdBates.Click
10:     On Error GoTo Err_Handler

20:     Dim f As New frmBates

        'if user clicks Save, digests the configuration
30:     If f.ShowDialog = Windows.Forms.DialogResult.OK Then

40:         blnInitializedPDFBates = True

50:         With f
60:             PDFParameters.PDFBates.intFontColor = .intFontColor

70:             PDFParameters.PDFBates.FontName = .cboFonts.Text
                PDFParameters.PDFBates.BatesTemplateName = .TemplateNameToEdit
                PDFParameters.PDFBates.batesDigits = .tbDigits.Text
                PDFParameters.PDFBates.batesStartAt = .tbStart.Text
                PDFParameters.PDFBates.batesPrefix = .tbPrefix.Text
                PDFParameters.PDFBates.batesSuffix = .tbSuffix.Text
                ' If none of the six placement options is checked, batesPlacement keeps its
                ' previous value.
                PDFParameters.PDFBates.batesFontSize = .cboSize.Text
150:            PDFParameters.PDFBates.batesFontColor = mTemplatesWatermark.GetFontColorObjectFromIndex(.intFontColor)

160:            If .optTopLeft.Checked Then
170:                PDFParameters.PDFBates.batesPlacement = enBatesPlacement.TopLeft
180:            ElseIf .optTopMiddle.Checked Then
190:                PDFParameters.PDFBates.batesPlacement = enBatesPlacement.TopMiddle
200:            ElseIf .optTopRight.Checked Then
210:                PDFParameters.PDFBates.batesPlacement = enBatesPlacement.TopRight
220:            ElseIf .optBottomLeft.Checked Then
230:                PDFParameters.PDFBates.batesPlacement = enBatesPlacement.BottomLeft
240:            ElseIf .optBottomMiddle.Checked Then
250:                PDFParameters.PDFBates.batesPlacement = enBatesPlacement.BottomMiddle
260:            ElseIf .optBottomRight.Checked Then
270:                PDFParameters.PDFBates.batesPlacement = enBatesPlacement.BottomRight
320:            End If

2401:           If mMain.IsBatesApplied Then
2501:               tsBatesApplied.ImageKey = "BatesApplied"
2601:               tsBatesApplied.Text = "Bates Applied"
                    ' The status strip follows IsBatesApplied rather than the OK result alone, so
                    ' accepting the dialog can still show No Bates.
                    llRemoveBates.Visible = True
2701:           Else
2801:               tsBatesApplied.ImageKey = "NoBates"
2901:               tsBatesApplied.Text = "No Bates"
                    llRemoveBates.Visible = False
3001:           End If

3101:       End With

        End If

3201:   On Error Resume Next

330:    f.Close()
340:    f = Nothing
350:    Err.Clear()

360:    Exit Sub

' Errors while closing the dialog are suppressed by On Error Resume Next and Err.Clear, so only
' failures before label 3201 reach here.
Err_Handler:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdBates_Click")
    End Sub

    Private Sub st_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles st.ItemClicked
    End Sub

End Class
