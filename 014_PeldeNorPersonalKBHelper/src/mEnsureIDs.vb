' Walks every item in a folder and gives each item that lacks a KB ID a new one, reporting
' progress through a BackgroundWorker as it goes. For each new ID it writes KB.ID and a derived
' KB.IDS field, fills an empty author or editor with the Outlook user's name, and can add the ID
' to the subject. It then sets the message class and saves the item. Items whose ID is already
' non-zero are only read.
Option Explicit On
Imports FarPoint.Win.Spread
Imports System.ComponentModel

Public Module mEnsureIDs
    Public Sub EnsureIDsToKBItems(objFolder As Object, ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, lbl As Windows.Forms.Label)

        On Error GoTo ErrorHandler

        Dim intTotal As Integer
        Dim strMessage As String
        Dim intKBID As Integer
        Dim objItem As Object
        Dim newID As Integer

        Dim strEditor As String
        Dim strAuthor As String
        Dim intProcessed As Integer

        intTotal = 0
        intProcessed = 0

        strEditor = ""
        strAuthor = ""

        If Not IsNothing(objFolder) Then

            ' The total is read once before the loop, so the "of N" in every progress message
            ' reflects the count at the start.
            intTotal = objFolder.Items.Count

            For Each objItem In objFolder.Items
                intProcessed += 1
                strMessage = "Processing " & intProcessed & " of " & intTotal & " KB items"
                ' The value passed to ReportProgress is the running item count, not a percentage;
                ' the ControlWithText carries the label, the message and the total for the UI
                ' side.
                BackgroundWorker1.ReportProgress(intProcessed, New ControlWithText(lbl, strMessage, intTotal))
                intKBID = fnz(GetFieldValueFromItem(objItem, "KB.ID", VariantType.String, False), VariantType.Integer)
                strEditor = Trim(fnz(GetFieldValueFromItem(objItem, "KB.Editor", VariantType.String, False), VariantType.String))
                strAuthor = Trim(fnz(GetFieldValueFromItem(objItem, "KB.Author", VariantType.String, False), VariantType.String))
                ' Only an ID that comes back as 0 is treated as missing and replaced.
                If intKBID = 0 Then
                    newID = GetNewKBID()

                    'add KB.ID
                    subSetUserDefinedFieldValueRDO(objItem, "KB.ID", newID, VariantType.String, False, False)

                    'add KB.IDS
                    subSetUserDefinedFieldValueRDO(objItem, "KB.IDS", CStr(newID + 100000000L), VariantType.String, False, False)

                    'add Missing Author
                    If strAuthor = "" Then
                        ' Author and editor are filled only on items that are getting a new ID.
                        subSetUserDefinedFieldValueRDO(objItem, "KB.Author", OutlookCurrentUserName, VariantType.String, False, False)
                    End If

                    'add Missing editor
                    If strEditor = "" Then
                        subSetUserDefinedFieldValueRDO(objItem, "KB.Editor", OutlookCurrentUserName, VariantType.String, False, False)
                    End If

                    'add the ID to the KB subject if it is not there already
                    On Error Resume Next

                    If objTeamSettings.intAddIdToKBSubject Then
                        objItem.Subject = GetKBSubjectWithID(newID, objItem.Subject)
                    End If

                    objItem.MessageClass = KB_MESSAGE_CLASSS
                    On Error Resume Next
                    objItem.Save()

                    ' Clearing here keeps an error from the subject, class or save step from
                    ' carrying over to the next item.
                    Err.Clear()
                End If
            Next
        End If
        Exit Sub
ErrorHandler:
        ' Erl supplies the numbered line where the failure happened.
        subGlobalErrorHandler(Err(), Erl(), "mEnsureIDs.EnsureIDsToKBItems")
    End Sub


End Module
