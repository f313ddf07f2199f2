''' <summary>
''' Shows a checklist of Outlook fields taken from either a cOutlookFields or a cOutlookFieldsKB
''' collection, and copies the ticked ones into the matching public objSelectedFields or
''' objSelectedFieldsKB. The caller runs LoadFields or LoadFieldsKB before showing the form. The
''' original that was stored decides which branch the confirm handler takes, and the plain one wins
''' if both were loaded. Ticked items are matched back to the original by their text, used as a
''' dictionary key. Confirm and cancel both hide the form rather than close it, so the caller can
''' read the selection afterwards.
''' </summary>
Public Class frmChooseFieldsToBeCreated
    Dim objOriginalFields As cOutlookFields
    Dim objOriginalFieldsKB As cOutlookFieldsKB
    Public objSelectedFields As New cOutlookFields
    Public objSelectedFieldsKB As New cOutlookFieldsKB
    Public Sub LoadFields(ByVal OutlookFields As cOutlookFields)
10:     On Error GoTo L0

        ' Captions are set here, not in the empty Load handler, so they are in place as soon as
        ' either loader runs.
        Call setupCaptions()
        objOriginalFields = OutlookFields
20:     OutlookFields.ToListBox(lstFields)
30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err, Erl, "frmChooseFieldsToBeCreated.LoadFields", "")
    End Sub
    Public Sub LoadFieldsKB(ByVal OutlookFieldsKB As cOutlookFieldsKB)
10:     On Error GoTo L0

        Call setupCaptions()
        objOriginalFieldsKB = OutlookFieldsKB
20:     OutlookFieldsKB.ToListBox(lstFields)
30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err, Erl, "frmChooseFieldsToBeCreated.LoadFieldsKB", "")
    End Sub
    Private Sub setupCaptions()
        cmdConfirm.Text = mLanguages.LANG_CONFIRM
        cmdCancel.Text = mLanguages.LANG_CANCEL
        lblSelectFields.Text = mLanguages.LANG_CHOOSE_FIELDS_FOR_AUTO_CREATION_IN_SP
        Me.Text = mLanguages.LANG_CHOOSE_OUTLOOK_FIELDS
    End Sub
    Private Sub frmChooseFieldsToBeCreated_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
    Private Sub cmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfirm.Click
10:     On Error GoTo L0
20:     If objOriginalFields Is Nothing = False Then
30:
40:         With lstFields
                ' A ticked item whose text is not a key of the original, or whose entry is
                ' Nothing, is skipped without notice.
                Dim objField As cOutlookField
                Dim strKey As String
50:             For Each strKey In lstFields.CheckedItems
60:                 If objOriginalFields.dicList.ContainsKey(strKey) = True Then
70:                     objField = objOriginalFields.dicList.Item(strKey)
80:                     If objField Is Nothing = False Then
90:                         objSelectedFields.dicList.Add(strKey, objField)
100:                    End If
110:                End If
120:            Next
130:        End With
        ElseIf objOriginalFieldsKB Is Nothing = False Then
140:
150:        With lstFields
                ' This mirrors the first branch, but uses the KB types and fills
                ' objSelectedFieldsKB.
                Dim objField As cOutlookFieldKB
                Dim strKey As String
160:            For Each strKey In lstFields.CheckedItems
170:                If objOriginalFieldsKB.dicList.ContainsKey(strKey) = True Then
180:                    objField = objOriginalFieldsKB.dicList.Item(strKey)
190:                    If objField Is Nothing = False Then
200:                        objSelectedFieldsKB.dicList.Add(strKey, objField)
210:                    End If
220:                End If
230:            Next
240:        End With
250:    End If
260:    Me.DialogResult = Windows.Forms.DialogResult.OK
270:    Me.Hide()
280:    Exit Sub
L0:
290:    Call subGlobalErrorHandler(Err, Erl, "frmChooseFieldsToBeCreated.cmdInsert_Click", "")
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves objSelectedFields and objSelectedFieldsKB unchanged.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub
End Class
