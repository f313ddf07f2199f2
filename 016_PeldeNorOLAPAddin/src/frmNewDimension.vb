' Dialog that builds a composite dimension from two to five text fields. The caller runs
' LoadTextFields to fill five chained combo boxes. The SelectedIndexChanged handlers then enable
' each combo only after the one before it has a field, and clear the later ones when it is
' emptied. On confirm the choices are checked and written to the public fields, and DialogResult
' is set to OK. Cancel clears the name and fields, and the caller reads the results only after an
' OK.
Imports PeldeNor.OLAP.Helper

Public Class frmNewDimension

    ''' <summary>
    ''' Dimension caption exactly as typed; it is trimmed only for the blank check.
    ''' </summary>
    Public DimensionName As String
    ''' <summary>
    ''' After a confirm this holds "COMPOSITE(" plus comma-joined captions from GetCaptionSQLAs plus
    ''' ")", for example COMPOSITE(Orders_Region,Customers_Name).
    ''' </summary>
    Public DimensionFields As String
    ''' <summary>
    ''' Comma-separated table names with their brackets removed, each table listed once.
    ''' </summary>
    Public Tables As String 'List of tables referred by this composite
    ''' <summary>
    ''' Set to the same COMPOSITE(...) string as DimensionFields.
    ''' </summary>
    Public Formula As String

    ''' <summary>
    ''' Gives all five combos the same list: a blank entry at index 0, then each field whose
    ''' Settings is blank and whose type code GetDataType maps to "text". The cascade handlers reset
    ''' later combos to index 0, so this must run before the user picks anything.
    ''' </summary>
    Public Function LoadTextFields(ByVal objListFields As cOutlookFields)
10:     On Error GoTo ERR_

20:     'Initializer calls

30:     cboField1.Items.Add("")
40:     cboField2.Items.Add("")
50:     cboField3.Items.Add("")
60:     cboField4.Items.Add("")
70:     cboField5.Items.Add("")

80:     For Each objField As cOutlookField In objListFields.dicList.Values
90:         If (Trim(objField.Settings) = "") And (LCase(mDBCodes.GetDataType(CLng(objField.FieldType))) = "text") Then
100:            cboField1.Items.Add(objField.FieldName)
110:            cboField2.Items.Add(objField.FieldName)
120:            cboField3.Items.Add(objField.FieldName)
130:            cboField4.Items.Add(objField.FieldName)
140:            cboField5.Items.Add(objField.FieldName)
150:        End If
160:    Next

170:    cboField1.Enabled = True
180:    cboField2.Enabled = False
190:    cboField3.Enabled = False
200:    cboField4.Enabled = False
210:    cboField5.Enabled = False
220:    Exit Function
' Errors go to the global handler with Erl, the numeric line label, so the failing step can be
' traced.
ERR_:
230:    subGlobalErrorHandler(Err, Erl, "fNewDimension.LoadTextFields", "")
End Function

    ''' <summary>
    ''' Checks run in this order: the name must not be blank, the first two combos must be filled,
    ''' and no field may appear twice. Each failure shows a warning and returns with the dialog
    ''' still open. An unselected combo has a SelectedItem of Nothing, which compares equal to ""
    ''' here, so it counts as empty. Duplicates are found by checking each combo against the
    ''' dictionary of earlier picks. For example, Region in combo 1 and again in combo 3 stops at
    ''' combo 3 with a warning.
    ''' </summary>
    Private Sub cmdConfirm_Click(sender As System.Object, e As System.EventArgs) Handles cmdConfirm.Click
10:     On Error GoTo ERR_

20:     Dim strCompositeFormula As String
30:     If (Trim(txtDimensionName.Text) = "") Then
40:         lblWarning.Text = "Please specify a caption for this composite field"
50:         Exit Sub
60:     End If

70:     If (cboField1.SelectedItem = "") Or (cboField2.SelectedItem = "") Then
80:         lblWarning.Text = "You need to specify atleast two fields to continue"
90:         Exit Sub
100:    End If


110:    Dim dicFieldsCheck As New Dictionary(Of String, String)
120:    If (cboField1.SelectedItem <> "") Then
130:        If Not (dicFieldsCheck.ContainsKey(cboField1.SelectedItem)) Then
140:            dicFieldsCheck.Add(cboField1.SelectedItem, cboField1.SelectedItem)
150:        End If
160:    End If

170:    If (cboField2.SelectedItem <> "") Then
180:        If Not (dicFieldsCheck.ContainsKey(cboField2.SelectedItem)) Then
190:            dicFieldsCheck.Add(cboField2.SelectedItem, cboField2.SelectedItem)
200:        Else
210:            lblWarning.Text = "The field '" & cboField2.SelectedItem & "' cannot be selected more than once"
220:            dicFieldsCheck = Nothing
230:            Exit Sub
240:        End If
250:    End If

260:    If (cboField3.SelectedItem <> "") Then
270:        If Not (dicFieldsCheck.ContainsKey(cboField3.SelectedItem)) Then
280:            dicFieldsCheck.Add(cboField3.SelectedItem, cboField3.SelectedItem)
290:        Else
300:            lblWarning.Text = "The field '" & cboField3.SelectedItem & "' cannot be selected more than once"
310:            dicFieldsCheck = Nothing
320:            Exit Sub
330:        End If
340:    End If

350:    If (cboField4.SelectedItem <> "") Then
360:        If Not (dicFieldsCheck.ContainsKey(cboField4.SelectedItem)) Then
370:            dicFieldsCheck.Add(cboField4.SelectedItem, cboField4.SelectedItem)
380:        Else
390:            lblWarning.Text = "The field '" & cboField4.SelectedItem & "' cannot be selected more than once"
400:            dicFieldsCheck = Nothing
410:            Exit Sub
420:        End If
430:    End If

440:    If (cboField5.SelectedItem <> "") Then
450:        If Not (dicFieldsCheck.ContainsKey(cboField5.SelectedItem)) Then
460:            dicFieldsCheck.Add(cboField5.SelectedItem, cboField5.SelectedItem)
470:        Else
480:            lblWarning.Text = "The field '" & cboField5.SelectedItem & "' cannot be selected more than once"
490:            dicFieldsCheck = Nothing
500:            Exit Sub
510:        End If
520:    End If


530:    If dicFieldsCheck.Count > 0 Then

540:        Me.DimensionName = txtDimensionName.Text
550:        Me.DimensionFields = ""
560:        strCompositeFormula = ""
570:        'REMEMBER! HERE FORMULA MEANS THE FORMULA COLUMN IN OLAP DIMENSION COMPOSITE
580:        'Syntax: COMPOSITE([Table].[Field],[Table].[Field],...)
590:        Dim objValue, objTableDef As Object

            ' Tracks the tables already seen, keyed by the bracketed table part before the first
            ' ".". For example, [Orders].Region, [Orders].City and [Customers].Name give Tables =
            ' "Orders,Customers".
            Dim dicTables As New Dictionary(Of String, String)
600:        For Each objValue In dicFieldsCheck.Values
610:            If (Me.DimensionFields = "") Then
620:                Me.DimensionFields = GetCaptionSQLAs(objValue)
630:                strCompositeFormula = Replace(objValue, ".", ".[") & "] AS [" & GetCaptionSQLAs(objValue) & "]"
640:                objTableDef = Split(objValue, ".")
650:                dicTables.Add(objTableDef(0), objTableDef(0))
660:                Me.Tables = StripBrackets(objTableDef(0))
670:            Else
680:                Me.DimensionFields = Me.DimensionFields & "," & GetCaptionSQLAs(objValue)
690:                strCompositeFormula = strCompositeFormula & "," & Replace(objValue, ".", ".[") & "] AS [" & GetCaptionSQLAs(objValue) & "]"
700:                objTableDef = Split(objValue, ".")
710:                If Not (dicTables.ContainsKey(objTableDef(0))) Then
720:                    Me.Tables = Me.Tables & "," & StripBrackets(objTableDef(0))
730:                    dicTables.Add(objTableDef(0), objTableDef(0))
740:                End If
750:            End If
760:        Next

770:        'We will use the below collection into future to validate whether 2 tables are directly joined

780:        Me.DimensionFields = "COMPOSITE(" & Me.DimensionFields & ")"
            ' Formula is copied only after the COMPOSITE( ) wrapper has been added.
            Me.Formula = DimensionFields

790:        dicTables = Nothing
800:    End If


810:    dicFieldsCheck = Nothing
820:    Me.DialogResult = System.Windows.Forms.DialogResult.OK
830:    Exit Sub
' Any runtime error lands here before DialogResult is set to OK, so an error never confirms the
' dialog.
ERR_:
840:    subGlobalErrorHandler(Err, Erl, "fNewDimension.cmdConfirm_Click", "")
End Sub
    ''' <summary>
    ''' Turns a "[Table].Field" name into a plain caption: removing "[" gives "Orders].Region", and
    ''' then replacing "]." gives "Orders_Region".
    ''' </summary>
    Private Function GetCaptionSQLAs(ByVal strRAW As String) As String
        Dim strTemp As String = Replace(strRAW, "[", "")
        ' This works only because the "[" characters are already gone, which leaves "]." as the
        ' single marker between table and field.
        strTemp = Replace(strTemp, "].", "_")
        Return strTemp
    End Function

    ''' <summary>
    ''' Removes every square bracket, so "[Orders]" becomes "Orders".
    ''' </summary>
    Private Function StripBrackets(ByVal strRawString As String) As String
        strRawString = Replace(strRawString, "[", "")
        strRawString = Replace(strRawString, "]", "")
        Return strRawString
    End Function

    ''' <summary>
    ''' Clears the name and field results so a caller that reads them after Cancel sees empty
    ''' strings.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.DimensionName = ""
        Me.DimensionFields = ""
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Filling combo 1 unlocks combo 2. Emptying it resets combo 2 to the blank entry, which fires
    ''' combo 2's own handler, so the reset runs down the whole chain.
    ''' </summary>
    Private Sub cboField1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboField1.SelectedIndexChanged
10:     On Error GoTo ERR_
20:     If (Me.cboField1.SelectedItem <> "") Then
30:         cboField2.Enabled = True
40:     Else
50:         cboField2.SelectedIndex = 0
60:         cboField2.Enabled = False
70:     End If
80:     Exit Sub
' Also catches the error raised when index 0 does not exist because LoadTextFields was never
' called.
ERR_:
90:     subGlobalErrorHandler(Err, Erl, "fNewDimension.cboField1_SelectedIndexChanged", "")
End Sub
    ''' <summary>
    ''' Same pattern one step down: combo 2 controls whether combo 3 is enabled.
    ''' </summary>
    Private Sub cboField2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboField2.SelectedIndexChanged
10:     On Error GoTo ERR_
20:     If (Me.cboField2.SelectedItem <> "") Then
30:         cboField3.Enabled = True
40:     Else
50:         cboField3.SelectedIndex = 0
60:         cboField3.Enabled = False
70:     End If
80:     Exit Sub
ERR_:
90:     subGlobalErrorHandler(Err, Erl, "fNewDimension.cboField2_SelectedIndexChanged", "")
End Sub

    ''' <summary>
    ''' Combo 3 controls combo 4, and its reset passes on to combo 5 through combo 4's handler.
    ''' </summary>
    Private Sub cboField3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboField3.SelectedIndexChanged
10:     On Error GoTo ERR_
20:     If (Me.cboField3.SelectedItem <> "") Then
30:         cboField4.Enabled = True
40:     Else
50:         cboField4.SelectedIndex = 0
60:         cboField4.Enabled = False
70:     End If
80:     Exit Sub
ERR_:
90:     subGlobalErrorHandler(Err, Erl, "fNewDimension.cboField3_SelectedIndexChanged", "")
End Sub
    ''' <summary>
    ''' Last link in the chain: combo 4 controls combo 5, and combo 5 has no handler because nothing
    ''' follows it.
    ''' </summary>
    Private Sub cboField4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboField4.SelectedIndexChanged
10:     On Error GoTo ERR_
20:     If (Me.cboField4.SelectedItem <> "") Then
30:         cboField5.Enabled = True
40:     Else
50:         cboField5.SelectedIndex = 0
60:         cboField5.Enabled = False
70:     End If
80:     Exit Sub
ERR_:
90:     subGlobalErrorHandler(Err, Erl, "fNewDimension.cboField4_SelectedIndexChanged", "")
End Sub
End Class
