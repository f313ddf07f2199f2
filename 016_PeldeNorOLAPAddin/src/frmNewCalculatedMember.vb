' Dialog that builds a calculated field from two or three numeric fields joined by one or two
' arithmetic operators. LoadNumericFields must run before the form is shown: it fills the combo
' boxes and stores the grid object that is later used for the duplicate-name check. Each selection
' handler enables or clears the next control in the chain (first operand, operator, second
' operand, operator, third operand) and refreshes the txtView preview through GetView.
' cmdAdd_Click validates the input, then fills the public fields Formula and CalculatedFormula
' from GetView, GetSelectedFields and GetSelectedOperators, and closes with DialogResult OK.
Imports System.Windows.Forms
Imports PeldeNor.OLAP.Helper

Public Class frmNewCalculatedMember
    ''' <summary>
    ''' CalculatedFieldName, CalculatedFormula and Formula are written only by cmdAdd_Click on a
    ''' successful Add, so the caller should read them only after DialogResult OK.
    ''' </summary>
    Public CalculatedFieldName As String
    Public CalculatedFormula As String
    Public Formula As String
    ''' <summary>
    ''' Late-bound grid object kept from LoadNumericFields; CustomFieldAlreadyExist reads its
    ''' ActiveSheet.NonEmptyRowCount and GetText, so it needs no typed reference.
    ''' </summary>
    Public fps



    ''' <summary>
    ''' Each combo gets a blank entry at index 0 first, which is what the handlers select with
    ''' SelectedIndex = 0 to mean "cleared". A field is offered only if it is not a choice field,
    ''' its GetDataType is currency or number (case-insensitive), and its Settings string is empty.
    ''' Only cboFirst starts enabled; the other boxes open up as earlier ones are filled. The return
    ''' value is never assigned, so it is always Nothing.
    ''' </summary>
    Public Function LoadNumericFields(ByVal objListFields As cOutlookFields, ByVal fps2 As Object) As Object
10:     On Error GoTo ErrorHandler

30:     fps = fps2


40:     cboOperator1.Items.Add("")
50:     cboOperator1.Items.Add("ADD")
60:     cboOperator1.Items.Add("SUBSTRACT")
70:     cboOperator1.Items.Add("MULTIPLY")
80:     cboOperator1.Items.Add("DIVIDE")

90:     cboOperator2.Items.Add("")
100:    cboOperator2.Items.Add("ADD")
110:    cboOperator2.Items.Add("SUBSTRACT")
120:    cboOperator2.Items.Add("MULTIPLY")
130:    cboOperator2.Items.Add("DIVIDE")

140:    cboFirst.Items.Add("")
150:    cboSecond.Items.Add("")
160:    cboThird.Items.Add("")

170:    For Each objField As cOutlookField In objListFields.dicList.Values
180:        If Not IsOutlookChoiceField(objField.FieldName) Then
190:            If LCase(GetDataType(objField.FieldType)) = "currency" Or LCase(GetDataType(objField.FieldType)) = "number" Then 'Field types allows for calculations
200:                If objField.Settings = "" Then 'field is not a choice type or having read-only settings
210:                    cboFirst.Items.Add(objField.FieldName)
220:                    cboSecond.Items.Add(objField.FieldName)
230:                    cboThird.Items.Add(objField.FieldName)
                    End If
                End If

            End If

        Next

280:    cboFirst.Enabled = True
290:    cboOperator1.Enabled = False
300:    cboSecond.Enabled = False
310:    cboOperator2.Enabled = False
320:    cboThird.Enabled = False

330:    Exit Function

' Every routine here uses the same pattern: the numbered labels feed Erl, subGlobalErrorHandler
' gets the error, that line and a routine name, and the routine returns its type's default value
' (Nothing, "" or False).
ErrorHandler:
340:    subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.LoadNumericFields", "")
        Exit Function
    End Function


    ''' <summary>
    ''' Returns the text before the first dot, e.g. "Sales.Amount" gives "Sales". The input must
    ''' contain a dot, because with no dot InStr returns 0 and the length -1 makes Strings.Left
    ''' throw.
    ''' </summary>
    Private Function GetTableName(ByVal strRawString As String) As String
        Return Strings.Left(strRawString, InStr(strRawString, ".") - 1)
    End Function

    ''' <summary>
    ''' Brackets every dot-separated part, e.g. "Sales.Amount" becomes "[Sales].[Amount]".
    ''' </summary>
    Private Function GetSQLTableName(ByVal strRawString As String) As String
        Return "[" & Replace(strRawString, ".", "].[") & "]"
    End Function

    ''' <summary>
    ''' Maps a combo tag to its symbol without regard to case. Any other tag, including the blank
    ''' entry, gives "", so GetView then writes the two operands with nothing between them.
    ''' </summary>
    Private Function GetArithmaticOperator(ByVal strOperatorTag As String) As String
        Dim strOperator As String = ""

        Select Case UCase(strOperatorTag)
            Case "MULTIPLY"
                strOperator = "*"
            Case "DIVIDE"
                strOperator = "/"
            Case "ADD"
                strOperator = "+"
            Case "SUBSTRACT"
                strOperator = "-"
        End Select

        Return strOperator
    End Function

    ''' <summary>
    ''' Builds the expression text from the current selections. With optPrecedence1 the first pair
    ''' is grouped, e.g. Price MULTIPLY Qty then SUBSTRACT Discount gives "([Price] * [Qty]) -
    ''' [Discount]". With optPrecedence2 the last pair is grouped instead, e.g. "[A] * ([B] + [C])".
    ''' A divide is wrapped so that a divisor that is not above zero yields 0, e.g.
    ''' "IIf([Qty]&gt;0,[Price] / [Qty], 0)". The third operand is added only when both cboThird and
    ''' cboOperator2 are non-blank.
    ''' </summary>
    Private Function GetView() As String
10:     On Error GoTo ErrorHandler

20:     Dim strName1 As String
30:     Dim strName2 As String
40:     Dim strName3 As String
50:     Dim strOperator1 As String
60:     Dim strOperator2 As String
70:     Dim strView As String

90:     strName1 = "[" & cboFirst.SelectedItem & "]"
100:    strName2 = "[" & cboSecond.SelectedItem & "]"
110:    strName3 = "[" & cboThird.SelectedItem & "]"

170:    strOperator1 = GetArithmaticOperator(cboOperator1.SelectedItem)

180:    If optPrecedence1.Checked Then
190:        If strOperator1 = "/" Then
200:            strView = "IIf(" & strName2 & ">0," & strName1 & " " & strOperator1 & " " & strName2 & ", 0)"
            Else
220:            strView = "(" & strName1 & " " & strOperator1 & " " & strName2 & ")"
            End If

        Else
250:        strView = strName1 & " " & strOperator1 & " (" & strName2
        End If

270:    If cboThird.SelectedItem <> "" Then
280:        If cboOperator2.SelectedItem <> "" Then
290:            strOperator2 = GetArithmaticOperator(cboOperator2.SelectedItem)
300:            If optPrecedence1.Checked Then
310:                If strOperator2 = "/" Then
320:                    strView = "IIf(" & strName3 & ">0," & strView & " " & strOperator2 & " " & strName3 & ", 0)"
                    Else
340:                    strView = strView & " " & strOperator2 & " " & strName3
                    End If

                Else
370:                If strOperator2 = "/" Then
380:                    strView = "IIf(" & strName3 & ">0," & strView & " " & strOperator2 & " " & strName3 & "), 0)"
                    Else
400:                    strView = strView & " " & strOperator2 & " " & strName3 & ")"
                    End If

                End If
            End If
        End If

450:    Return strView

ErrorHandler:
470:    subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.GetView", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Compares the name with column 5 of each non-empty row on the grid's active sheet, ignoring
    ''' case, and returns True on the first match. It returns False when fps is Nothing, when no row
    ''' matches, or when an error occurs.
    ''' </summary>
    Public Function CustomFieldAlreadyExist(ByVal strFieldName As String) As Boolean
10:     On Error GoTo ErrorHandler

20:     If Not fps Is Nothing Then
30:         Dim row As Integer = 0
40:         Dim blnExist As Boolean
50:         Dim strName As String

60:         With fps.ActiveSheet
70:             If .NonEmptyRowCount > 0 Then
80:                 For row = 0 To .NonEmptyRowCount - 1
90:                     strName = .GetText(row, 5)
100:                    If UCase(strName) = UCase(strFieldName) Then
110:                        blnExist = True
115:                        CustomFieldAlreadyExist = True
120:                        Exit Function
                        End If
                    Next
                End If

            End With
        End If


190:    Exit Function

ErrorHandler:
200:    subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.CustomFieldAlreadyExist", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Validation runs in order: caption, then first two operands plus operator, then duplicate
    ''' name, then the third operand/second operator pairing. Each failure only sets lblWarning and
    ''' leaves the dialog open. On success, precedence is stored as 0 for optPrecedence1 and 1
    ''' otherwise. For example, caption Total with Price MULTIPLY Qty gives "CALCULATED(([Price] *
    ''' [Qty])) AS [Total]|Price,Qty|0|MULTIPLY|".
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
10:     On Error GoTo ErrorHandler

        Dim lngPrecedence As Integer
        Dim strSelectedOperators As String

20:     If Trim(txtCaption.Text) = "" Then
30:         lblWarning.Text = "Please specify a caption for this calculated field"
        Else
60:         If cboFirst.SelectedItem = "" Or cboSecond.SelectedItem = "" Or cboOperator1.SelectedItem = "" Then
70:             lblWarning.Text = "You need to specify atleast two operands and an operator to continue"
            Else
100:            If CustomFieldAlreadyExist(txtCaption.Text) Then
110:                lblWarning.Text = "'" & txtCaption.Text & "' is already exists in the list! Specify another name."

                Else
140:                CalculatedFieldName = txtCaption.Text
150:                CalculatedFormula = ""

160:                If cboThird.SelectedItem <> "" Then
170:                    If cboOperator2.SelectedItem = "" Then
180:                        lblWarning.Text = "You need to specify the second operator to continue"
190:                        Exit Sub
                        End If
                    End If

220:                If cboOperator2.SelectedItem <> "" And cboThird.SelectedItem = "" Then
230:                    lblWarning.Text = "You need to specify the third operand to continue, or make the second operator empty"
240:                    Exit Sub
                    End If

260:                Formula = "CALCULATED(" & GetView() & ")"
280:                If optPrecedence1.Checked Then
290:                    lngPrecedence = 0
                    Else
310:                    lngPrecedence = 1
                    End If
340:                strSelectedOperators = GetSelectedOperators()

350:                CalculatedFormula = "CALCULATED(" & GetView() & ") AS [" & CalculatedFieldName & "]|" & GetSelectedFields() & "|" & lngPrecedence & "|" & strSelectedOperators & "|"

360:                Me.DialogResult = Windows.Forms.DialogResult.OK
370:                Exit Sub


                End If
            End If

        End If
        Exit Sub

ErrorHandler:
380:    subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.cmdAdd_Click", "")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Comma-joined field names with no brackets, e.g. "Price,Qty" or "Price,Qty,Discount"; the
    ''' third name is appended only when cboThird is non-blank.
    ''' </summary>
    Private Function GetSelectedFields() As String
10:     On Error GoTo ErrorHandler

20:     Dim strFields As String
30:     Dim strField1 As String
40:     Dim strField2 As String
50:     Dim strField3 As String

60:     strField1 = cboFirst.SelectedItem
70:     strField2 = cboSecond.SelectedItem
80:     strField3 = cboThird.SelectedItem

90:     strFields = strField1 & "," & strField2

100:    If cboThird.SelectedItem <> "" Then
110:        strFields = strFields & "," & strField3
        End If

130:    Return strFields

ErrorHandler:
150:    subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.GetSelectedFields", "")
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the operator tags rather than the symbols, e.g. "MULTIPLY,SUBSTRACT". The second tag
    ''' is included only when both it and the third operand are chosen, which matches the condition
    ''' GetView uses.
    ''' </summary>
    Private Function GetSelectedOperators() As String
10:     On Error GoTo ErrorHandler

20:     Dim strOperators As String

30:     strOperators = cboOperator1.SelectedItem

40:     If cboOperator2.SelectedItem <> "" And cboThird.SelectedItem <> "" Then
50:         strOperators = strOperators & "," & cboOperator2.SelectedItem
        End If

70:     Return strOperators

ErrorHandler:
90:     subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.GetSelectedOperators", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Fills the preview with whatever GetView produces from the selections at load time.
    ''' </summary>
    Private Sub frmNewCalculatedMember_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo ErrorHandler


20:     txtView.Text = GetView()


30:     Exit Sub

ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.Form_Load", "")
        Exit Sub
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Clearing the first operand resets cboOperator1 to its blank entry. When the index actually
    ''' changes, that raises cboOperator1's own handler, so the clearing cascades down the chain.
    ''' </summary>
    Private Sub cboFirst_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFirst.SelectedIndexChanged
10:     On Error GoTo ErrorHandler

20:     If cboFirst.SelectedItem = "" Then
30:         cboOperator1.SelectedIndex = 0
40:         cboOperator1.Enabled = False

        Else
60:         cboOperator1.Enabled = True

        End If

80:     txtView.Text = GetView()

90:     Exit Sub

ErrorHandler:
100:    subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.cboFirst_SelectedIndexChanged", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same cascade one step further: a blank operator clears and disables cboSecond.
    ''' </summary>
    Private Sub cboOperator1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOperator1.SelectedIndexChanged
10:     On Error GoTo ErrorHandler

20:     If cboOperator1.SelectedItem = "" Then
30:         cboSecond.SelectedIndex = 0
40:         cboSecond.Enabled = False

        Else
60:         cboSecond.Enabled = True

        End If

80:     txtView.Text = GetView()

90:     Exit Sub

ErrorHandler:
100:    subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.cboOperator1_SelectedIndexChanged", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' A blank second operand resets and disables cboOperator2, which in turn clears the third
    ''' operand through that box's handler.
    ''' </summary>
    Private Sub cboSecond_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSecond.SelectedIndexChanged
10:     On Error GoTo ErrorHandler

20:     If cboSecond.SelectedItem = "" Then
30:         cboOperator2.SelectedIndex = 0
40:         cboOperator2.Enabled = False
        Else
60:         cboOperator2.Enabled = True
        End If

80:     txtView.Text = GetView()

90:     Exit Sub

ErrorHandler:
100:    subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.Form_Load", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Without a second operator, grouping has no effect, so precedence is forced back to
    ''' optPrecedence1 and optPrecedence2 is locked. The preview is refreshed only once a third
    ''' operand exists, because GetView ignores the operator until then.
    ''' </summary>
    Private Sub cboOperator2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOperator2.SelectedIndexChanged
10:     On Error GoTo ErrorHandler

20:     If cboOperator2.SelectedItem = "" Then
30:         cboThird.SelectedIndex = 0
40:         cboThird.Enabled = False
50:         optPrecedence1.Checked = True
60:         optPrecedence2.Enabled = False
        Else
80:         optPrecedence2.Enabled = True
90:         cboThird.Enabled = True
        End If

110:    If cboThird.SelectedItem <> "" Then
120:        txtView.Text = GetView()
        End If

140:    Exit Sub

ErrorHandler:
150:    subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.cboOperator2_SelectedIndexChanged", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Clearing the third operand resets cboOperator2 to blank, and that box's handler then
    ''' disables cboThird and the grouping choice.
    ''' </summary>
    Private Sub cboThird_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboThird.SelectedIndexChanged
10:     On Error GoTo ErrorHandler

20:     If cboThird.SelectedItem = "" Then
30:         cboOperator2.SelectedIndex = 0
        Else
50:         cboOperator2.Enabled = True
        End If

70:     txtView.Text = GetView()

80:     Exit Sub

ErrorHandler:
90:     subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.Form_Load", "")
        Exit Sub
    End Sub

    Private Sub optPrecedence1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPrecedence1.CheckedChanged
10:     On Error GoTo ErrorHandler


20:     txtView.Text = GetView()

30:     Exit Sub

ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.optPrecedence1.CheckedChanged", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Grouping changes the text only when a third operand is present, so the refresh is skipped
    ''' otherwise.
    ''' </summary>
    Private Sub optPrecedence2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPrecedence2.CheckedChanged
10:     On Error GoTo ErrorHandler

20:     If cboThird.SelectedItem = "" Then
            Exit Sub
        End If

30:     txtView.Text = GetView()

40:     Exit Sub

ErrorHandler:
50:     subGlobalErrorHandler(Err, Erl, "fNewCalculatedMember.optPrecedence2.CheckedChanged", "")
        Exit Sub
    End Sub
End Class
