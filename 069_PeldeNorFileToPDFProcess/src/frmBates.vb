' Provides the dialog that creates or edits a Bates numbering profile, stored as an XML file named
' after the profile with a .bprofile extension in the templates folder. On load the form fills its
' font and size lists. It then either reads an existing profile into the controls and shows that
' profile's running counter from the registry, or fills default values for a new profile. Saving
' first reads the checked colour option into intFontColor, then checks the name and start number,
' replaces any existing file with a freshly written one, and can rewrite the registry counter. The
' integer colour index is the shared link between the option buttons, the COLOR element in the
' file and the profile structure.
Imports System.Xml
Imports PeldeNor.FileToPDFHelper.mCommonCodes
Imports PeldeNor.FileToPDFHelper.mErrorHandling
Imports PeldeNor.FileToPDFHelper.mFileHandling
Imports PeldeNor.FileToPDFHelper.mFunctions
Imports PeldeNor.FileToPDFHelper.mGlobal
Imports PeldeNor.FileToPDFHelper.mSettings
Imports PeldeNor.FileToPDFHelper.mTemplatesBates
Imports PeldeNor.FileToPDFHelper.mTemplatesWatermark

''' <summary>
''' Callers set TemplateNameToEdit before showing the form, because at load it decides whether an
''' existing file is edited or a new profile is started. After a successful save it holds the
''' trimmed name and the dialog result is OK.
''' </summary>
Public Class frmBates
    Public blnSettingsMode As Boolean = False

    ''' <summary>
    ''' Filled from the profile file only when an existing profile is edited; its BatesTemplateName
    ''' forms the registry key for the counter.
    ''' </summary>
    Dim PDFBates As sPDFBates
    Public TemplateNameToEdit As String = ""
    ''' <summary>
    ''' Colour index from 0 to 12 in the order BLACK, BLUE, CYAN, DARK_GRAY, GRAY, GREEN,
    ''' LIGHT_GRAY, MAGENTA, ORANGE, PINK, RED, WHITE, YELLOW; this is the number written to the
    ''' COLOR element.
    ''' </summary>
    Public intFontColor As Integer = 0

    ''' <summary>
    ''' Set only after the user confirms the reset prompt and never cleared on this form, so once
    ''' true, cmdSave_Click writes the counter on save.
    ''' </summary>
    Public blnResetCounter As Boolean = False

    ''' <summary>
    ''' Maps intFontColor back onto the option buttons, the reverse of GetColorIndex, and any value
    ''' outside 0 to 12 falls back to black. Checking an option fires its CheckedChanged handler,
    ''' which repaints the colour preview.
    ''' </summary>
    Private Sub SetChosenColor()
        If intFontColor = 0 Then
            optBLACK.Checked = True
        ElseIf intFontColor = 1 Then
            optBLUE.Checked = True
        ElseIf intFontColor = 2 Then
            optCYAN.Checked = True
        ElseIf intFontColor = 3 Then
            optDARK_GRAY.Checked = True
        ElseIf intFontColor = 4 Then
            optGRAY.Checked = True
        ElseIf intFontColor = 5 Then
            optGREEN.Checked = True
        ElseIf intFontColor = 6 Then
            optLIGHT_GRAY.Checked = True
        ElseIf intFontColor = 7 Then
            optMAGENTA.Checked = True
        ElseIf intFontColor = 8 Then
            optORANGE.Checked = True
        ElseIf intFontColor = 9 Then
            optPINK.Checked = True
        ElseIf intFontColor = 10 Then
            optRED.Checked = True
        ElseIf intFontColor = 11 Then
            optWHITE.Checked = True
        ElseIf intFontColor = 12 Then
            optYELLOW.Checked = True
        Else
            optBLACK.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Reads the checked colour option into intFontColor, with 0 when none is checked; for example
    ''' RED checked gives 10. Both save paths call it first so the saved number matches the option
    ''' the user sees.
    ''' </summary>
    Private Sub GetColorIndex()
        On Error GoTo ErrorHandler

30:
        If optBLACK.Checked Then
40:
50:
            intFontColor = 0
60:
        ElseIf optBLUE.Checked Then
70:
80:
            intFontColor = 1
90:
        ElseIf optCYAN.Checked Then
100:
110:
            intFontColor = 2
120:
        ElseIf optDARK_GRAY.Checked Then
130:
140:
            intFontColor = 3
150:
        ElseIf optGRAY.Checked Then
160:
170:
            intFontColor = 4
180:
        ElseIf optGREEN.Checked Then
190:
200:
            intFontColor = 5
210:
        ElseIf optLIGHT_GRAY.Checked Then
220:
230:
            intFontColor = 6
240:
        ElseIf optMAGENTA.Checked Then
250:
260:
            intFontColor = 7
270:
        ElseIf optORANGE.Checked Then
280:
290:
            intFontColor = 8
300:
        ElseIf optPINK.Checked Then
310:
320:
            intFontColor = 9
330:
        ElseIf optRED.Checked Then
340:
350:
            intFontColor = 10
360:
        ElseIf optWHITE.Checked Then
370:
380:
            intFontColor = 11
390:
        ElseIf optYELLOW.Checked Then
400:
410:
            intFontColor = 12
420:
        Else
430:
            intFontColor = 0
440:
450:
        End If

480:
        Exit Sub
ErrorHandler:
490:
        ' Erl returns the last numbered label reached, so the numeric labels in these methods are
        ' what lets the report point to the failing step.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBates.GetColorIndex")
    End Sub

    ''' <summary>
    ''' Checks the input, writes the profile file and may reset the counter. On either input failure
    ''' it returns with the dialog still open, a warning shown and the offending label turned red.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        On Error GoTo ErrorHandler

        'Set the font colour chosen by the user
10:
        Call GetColorIndex()

20:
        ' Both labels go back to black first, so a red mark from an earlier attempt clears once
        ' that field is corrected.
        lblProfileName.ForeColor = Color.Black
30:
        lblStart.ForeColor = Color.Black
40:
        If Trim(tbTemplateName.Text) = "" Then
50:
            lblWarning.Text = "Enter a profile name to continue!"
60:
            lblProfileName.ForeColor = Color.Red
70:
            Exit Sub
80:
        ElseIf Trim(tbStart.Text) = "0" Then
90:
            lblWarning.Text = "Start number should be greater than zero (0)"
100:
            lblStart.ForeColor = Color.Red
110:
            Exit Sub
120:
        End If

130:
        Dim strTemplateFile As String = ""
140:
        TemplateNameToEdit = Trim(tbTemplateName.Text)
150:
        ' The path is the templates folder without a trailing slash, a backslash, the trimmed name
        ' and .bprofile; for a name Contracts it ends in \Contracts.bprofile.
        strTemplateFile = fncClearEndSlash(GetTemplatesFolder()) & "\" & TemplateNameToEdit & ".bprofile"
160:
        ' Any file of the same name is deleted before writing, so saving an edit replaces the
        ' whole profile rather than merging into it.
        If My.Computer.FileSystem.FileExists(strTemplateFile) Then
170:
            My.Computer.FileSystem.DeleteFile(strTemplateFile)
180:
        End If
190:
        SaveTemplateBates(strTemplateFile)

        'If the user wants to reset the current counter to the specified Start At value
200:
        If blnResetCounter Then
210:
            ' The stored counter is Start At minus one, for example Start At 100 writes 99, the
            ' same value cbResetCounter_Click shows in tbCounter.
            WriteSettingToRegistry("", "BATES_" & PDFBates.BatesTemplateName, CStr(CInt(tbStart.Text) - 1))
220:
        End If

230:
        ' Setting DialogResult closes a form shown with ShowDialog and tells the caller the save
        ' went through.
        Me.DialogResult = Windows.Forms.DialogResult.OK
240:
        Exit Sub
ErrorHandler:
250:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBates.cmdSave_Click")
    End Sub

    ''' <summary>
    ''' Pass the file name. This saves the template file that includes the Bates parameters.
    ''' </summary>
    ''' <param name="strTemplateFile">Full path of the template file to write.</param>
    Public Sub SaveTemplateBates(ByVal strTemplateFile As String)
10:
        On Error GoTo ErrorHandler
20:
        Dim docXML As New XmlDocument
30:
        Dim elParent As XmlElement
40:
        Dim elChild As XmlElement
50:
        ' The values are gathered into a fresh structure before writing, so the file reflects the
        ' controls at save time, not the profile read at load.
        Dim tBates As New sPDFBates

60:
        'Set the font colour chosen by the user
70:
        Call GetColorIndex()

80:
        ' CInt and CSng convert the text as typed; an empty or non-numeric entry raises an error
        ' that jumps to ErrorHandler before any XML is built.
        tBates.batesDigits = CInt(tbDigits.Text)
90:
        tBates.batesStartAt = CInt(tbStart.Text)
100:
        tBates.batesPrefix = tbPrefix.Text
110:
        tBates.batesSuffix = tbSuffix.Text
120:
        tBates.intFontColor = intFontColor
130:
        tBates.FontName = cboFonts.Text 'Font 
140:
        tBates.batesFontSize = CSng(cboSize.Text)
150:
        ' Only the integer index is written to the file; this colour object is set on the
        ' structure but not saved.
        tBates.batesFontColor = GetFontColorObjectFromIndex(intFontColor)
160:
        ' If no placement option is checked, the structure keeps its default placement.
        If optTopLeft.Checked Then
170:
            tBates.batesPlacement = enBatesPlacement.TopLeft
180:
        ElseIf optTopMiddle.Checked Then
190:
            tBates.batesPlacement = enBatesPlacement.TopMiddle
200:
        ElseIf optTopRight.Checked Then
210:
            tBates.batesPlacement = enBatesPlacement.TopRight
220:
        ElseIf optBottomLeft.Checked Then
230:
            tBates.batesPlacement = enBatesPlacement.BottomLeft
240:
        ElseIf optBottomMiddle.Checked Then
250:
            tBates.batesPlacement = enBatesPlacement.BottomMiddle
260:
        ElseIf optBottomRight.Checked Then
270:
            tBates.batesPlacement = enBatesPlacement.BottomRight
320:
        End If

330:
        'Now write the relevant Bates profile file
340:
        ' The declaration goes in as a processing instruction before the root element. The result
        ' is one BATES root holding eight children in fixed order: DIGITS, START, PREFIX, SUFFIX,
        ' FONT, SIZE, COLOR and PLACEMENT.
        docXML.AppendChild(docXML.CreateProcessingInstruction("xml", "version=""1.0"""))
350:
        elParent = docXML.CreateElement("BATES")

360:
        elChild = docXML.CreateElement("DIGITS")
        'This value is never empty
370:
        elChild.InnerText = CStr(tBates.batesDigits)
380:
        elParent.AppendChild(elChild)
390:
        elChild = docXML.CreateElement("START")
        'This value is never empty
400:
        elChild.InnerText = CStr(tBates.batesStartAt)
410:
        elParent.AppendChild(elChild)
420:
        elChild = docXML.CreateElement("PREFIX")
        'This value is accepting an empty string
430:
        elChild.InnerText = tBates.batesPrefix 'Prefix
440:
        elParent.AppendChild(elChild)
450:
        elChild = docXML.CreateElement("SUFFIX")
        'This value is accepting an empty string
460:
        elChild.InnerText = tBates.batesSuffix 'Suffix
470:
        elParent.AppendChild(elChild)
480:
        elChild = docXML.CreateElement("FONT")
        'This value is never empty
490:
        elChild.InnerText = tBates.FontName 'Font 
500:
        elParent.AppendChild(elChild)
510:
        elChild = docXML.CreateElement("SIZE")
        'This value is never empty
520:
        elChild.InnerText = CStr(tBates.batesFontSize) 'Size
530:
        elParent.AppendChild(elChild)
        'This value is never empty - default is black
540:
        elChild = docXML.CreateElement("COLOR")
550:
        elChild.InnerText = CStr(tBates.intFontColor) 'Color
560:
        elParent.AppendChild(elChild)
570:
        elChild = docXML.CreateElement("PLACEMENT")
        'This value is never empty
580:
        ' The placement is written as the enum's underlying number, not its name.
        elChild.InnerText = CStr(tBates.batesPlacement) 'Placement
590:
        elParent.AppendChild(elChild)
600:
        docXML.AppendChild(elParent)
610:
        ' Save writes the whole document to the path, creating the file.
        docXML.Save(strTemplateFile)
620:
        Exit Sub
ErrorHandler:
630:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBates.SaveTemplate")
    End Sub

    ''' <summary>
    ''' Fills the font and size lists, then chooses edit or new mode by whether the profile file
    ''' exists, and last syncs the colour options with intFontColor.
    ''' </summary>
    Private Sub frmBates_Load(sender As Object, e As EventArgs) Handles Me.Load
10:
        On Error GoTo ErrorHandler
        Dim i As Integer = 0

20:
        With cboFonts.Items
30:
            .Add("Courier")
40:
            .Add("Helvetica")
50:
            .Add("Times Roman")
60:
        End With

        'Load the font sizes
70:
        With cboSize.Items
80:
            ' Adds the integer sizes 8 through 18, eleven entries in all.
            For i = 8 To 18
90:
                .Add(i)
100:
            Next
110:
        End With

120:
        PanelCurrentTemplate.Visible = True

130:
        Dim strFile As String = ""
        'strFile is the full path of the template file.
140:
        strFile = fncClearEndSlash(GetTemplatesFolder()) & "\" & TemplateNameToEdit & ".bprofile"
150:
        tbTemplateName.Text = TemplateNameToEdit

160:
        ' An existing file means edit mode: the name box is locked and tinted, the profile is
        ' loaded and the counter group is shown.
        If My.Computer.FileSystem.FileExists(strFile) Then
170:
            tbTemplateName.ReadOnly = True
180:
            tbTemplateName.BackColor = SystemColors.Info
190:
            lblBates.Text = "Edit Bates"

200:
            PDFBates = LoadTemplateBates(strFile)

210:
            gpCounter.Visible = True
220:
            ' The counter is read from the registry under BATES_ followed by the profile's
            ' template name, the same key cmdSave_Click writes on a reset.
            tbCounter.Text = fNZ(ReadSettingFromRegistry("", "BATES_" & PDFBates.BatesTemplateName, ""), vbInteger)

            'Load stamp clsParameters to controls. Do not allow user to 
            'change the name of an existing parameterization.
230:
            tbDigits.Text = CStr(PDFBates.batesDigits)
240:
            tbStart.Text = CStr(PDFBates.batesStartAt)
250:
            tbPrefix.Text = PDFBates.batesPrefix
260:
            tbSuffix.Text = PDFBates.batesSuffix
270:
            cboFonts.Text = PDFBates.FontName
280:
            cboSize.Text = CStr(PDFBates.batesFontSize)
290:
            ' Only the index is set here; the matching option is checked later by SetChosenColor,
            ' which runs in both modes.
            intFontColor = PDFBates.intFontColor
300:
            ' A placement value outside the six cases leaves every placement option unchecked.
            Select Case PDFBates.batesPlacement
                Case enBatesPlacement.TopLeft
310:
                    optTopLeft.Checked = True
320:
                Case enBatesPlacement.TopMiddle
330:
                    optTopMiddle.Checked = True
340:
                Case enBatesPlacement.TopRight
350:
                    optTopRight.Checked = True
360:
                Case enBatesPlacement.BottomLeft
370:
                    optBottomLeft.Checked = True
380:
                Case enBatesPlacement.BottomMiddle
390:
                    optBottomMiddle.Checked = True
400:
                Case enBatesPlacement.BottomRight
410:
                    optBottomRight.Checked = True
460:
            End Select
470:
        Else
480:
            lblBates.Text = "New Bates"
490:
            Call LoadDefaultparametersToControls()
500:
        End If
510:
        ' In new mode intFontColor still holds its field value, 0 unless the caller set it, so
        ' black is checked by default.
        Call SetChosenColor()

520:
        tbTemplateName.Focus()
530:
        Exit Sub

ErrorHandler:
540:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBates_Load")
    End Sub

    ''' <summary>
    ''' Fills the defaults for a new profile and hides the counter group, which only edit mode
    ''' shows.
    ''' </summary>
    Private Sub LoadDefaultparametersToControls()
10:
        On Error GoTo ErrorHandler

20:
        cboFonts.Text = "Helvetica"
30:
        tbPrefix.Text = "COMPANY_"
40:
        tbSuffix.Text = "_FILE"
50:
        cboSize.Text = "10"
60:
        optTopMiddle.Checked = True
70:
        tbDigits.Text = "4"
80:
        tbStart.Text = "1"
90:
        gpCounter.Visible = False
100:
        tbCounter.Text = ""

110:
        Exit Sub
ErrorHandler:
120:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBates_LoadDefaultparametersToControls")
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' Cancel closes the dialog without writing the file or the registry.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cboSize_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboSize.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    Private Sub cboOpacity_KeyPress(sender As Object, e As KeyPressEventArgs)
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Each colour option copies its own back colour to the tlpColor panel as a preview only when
    ''' it becomes checked; the previous option's uncheck event changes nothing.
    ''' </summary>
    Private Sub optBLACK_CheckedChanged(sender As Object, e As EventArgs) Handles optBLACK.CheckedChanged
        If optBLACK.Checked Then tlpColor.BackColor = optBLACK.BackColor
    End Sub

    Private Sub optBLUE_CheckedChanged(sender As Object, e As EventArgs) Handles optBLUE.CheckedChanged
        If optBLUE.Checked Then tlpColor.BackColor = optBLUE.BackColor
    End Sub

    Private Sub optCYAN_CheckedChanged(sender As Object, e As EventArgs) Handles optCYAN.CheckedChanged
        If optCYAN.Checked Then tlpColor.BackColor = optCYAN.BackColor
    End Sub

    Private Sub optDARK_GRAY_CheckedChanged(sender As Object, e As EventArgs) Handles optDARK_GRAY.CheckedChanged
        If optDARK_GRAY.Checked Then tlpColor.BackColor = optDARK_GRAY.BackColor
    End Sub

    Private Sub optGRAY_CheckedChanged(sender As Object, e As EventArgs) Handles optGRAY.CheckedChanged
        If optGRAY.Checked Then tlpColor.BackColor = optGRAY.BackColor
    End Sub

    Private Sub optGREEN_CheckedChanged(sender As Object, e As EventArgs) Handles optGREEN.CheckedChanged
        If optGREEN.Checked Then tlpColor.BackColor = optGREEN.BackColor
    End Sub

    Private Sub optLIGHT_GRAY_CheckedChanged(sender As Object, e As EventArgs) Handles optLIGHT_GRAY.CheckedChanged
        If optLIGHT_GRAY.Checked Then tlpColor.BackColor = optLIGHT_GRAY.BackColor
    End Sub

    Private Sub optMAGENTA_CheckedChanged(sender As Object, e As EventArgs) Handles optMAGENTA.CheckedChanged
        If optMAGENTA.Checked Then tlpColor.BackColor = optMAGENTA.BackColor
    End Sub

    Private Sub optORANGE_CheckedChanged(sender As Object, e As EventArgs) Handles optORANGE.CheckedChanged
        If optORANGE.Checked Then tlpColor.BackColor = optORANGE.BackColor
    End Sub

    Private Sub optPINK_CheckedChanged(sender As Object, e As EventArgs) Handles optPINK.CheckedChanged
        If optPINK.Checked Then tlpColor.BackColor = optPINK.BackColor
    End Sub

    Private Sub optRED_CheckedChanged(sender As Object, e As EventArgs) Handles optRED.CheckedChanged
        If optRED.Checked Then tlpColor.BackColor = optRED.BackColor
    End Sub

    Private Sub optWHITE_CheckedChanged(sender As Object, e As EventArgs) Handles optWHITE.CheckedChanged
        If optWHITE.Checked Then tlpColor.BackColor = optWHITE.BackColor
    End Sub

    Private Sub optYELLOW_CheckedChanged(sender As Object, e As EventArgs) Handles optYELLOW.CheckedChanged
        If optYELLOW.Checked Then tlpColor.BackColor = optYELLOW.BackColor
    End Sub

    Private Sub tbStart_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbStart.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    Private Sub tbDigits_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbDigits.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Asks for confirmation only while no reset is pending, so after a Yes later clicks do
    ''' nothing. The registry is not written until Save.
    ''' </summary>
    Private Sub cbResetCounter_Click(sender As Object, e As EventArgs) Handles cbResetCounter.Click
10:
        On Error GoTo ErrorHandler

20:
        If Not blnResetCounter Then
30:
            Dim iMsgBox As MsgBoxResult = MsgBox("Are you sure you want to reset the current counter of this profile to the specified Start At value?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "PeldeNor PDF Converter Process")
40:
            If iMsgBox = vbYes Then
50:
                blnResetCounter = True
60:
                ' Shows the value the counter will hold after saving, Start At minus one; for
                ' example Start At 50 shows 49.
                tbCounter.Text = fNZ(tbStart.Text, vbInteger) - 1
70:
            End If
80:
        End If
90:
        Exit Sub

ErrorHandler:
100:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBates.cbResetCounter_Click")
    End Sub

    Private Sub tbCounter_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbCounter.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub
End Class
