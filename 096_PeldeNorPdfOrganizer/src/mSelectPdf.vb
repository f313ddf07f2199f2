' Loads PDFs into SelectPdf rasterizer, text-extraction and portfolio objects, asking for a
' password when a load fails, and writes extracted text or HTML to disk. Each
' TryPasswordProtectedPDF_selectPdf overload first loads with whatever password the caller already
' holds. If that fails, it uses CheckIfPasswordIncorrect to decide whether to prompt, allows up to
' two prompts, and hands back the last password tried through CorrectPassword. The save functions
' work on a PdfToText that is already loaded, for example by the PdfToText overload, and set its
' layout and page range before writing.
Imports System.IO
Imports GemBox.Document
Imports SelectPdf

Public Module mSelectPdf

    ''' <summary>
    ''' Returns True only when one of the Load calls ends with Err.Number 0. A missing file, a
    ''' cancelled prompt, a second wrong password or a non-password error all give False.
    ''' </summary>
    Function TryPasswordProtectedPDF_selectPdf(ByRef pdfObject As SelectPdf.PdfRasterizer, ByVal restrictedPdf As String, Optional ByRef CorrectPassword As String = "", Optional ByRef sendMessage As String = "") As Boolean
        On Error GoTo L1

        Dim BooleanFlag As Boolean = False
        Dim password As String = CorrectPassword

        ' A missing file returns the default False and leaves CorrectPassword and sendMessage
        ' untouched.
        If My.Computer.FileSystem.FileExists(restrictedPdf) = False Then Exit Function

        ' From here on, errors no longer jump to L1, so each Load's outcome is read from
        ' Err.Number instead.
        On Error Resume Next
        ' An empty CorrectPassword means no password is known yet, so the first attempt loads
        ' without one.
        If password = "" Then
            pdfObject.Load(restrictedPdf)
        Else
            pdfObject.Load(restrictedPdf, password)
        End If

        ' Error number 5 is the only failure that can lead to a prompt; any other non-zero number
        ' ends in the Else branch below.
        If Err.Number = 5 Then
            ' For example, an English message containing "Password" prompts, while a message
            ' without that word sets sendMessage and returns False, unless the OS is not English.
            If mSelectPdf.CheckIfPasswordIncorrect(Err.Description) Then
                password = ShowPasswordDialog("The file '" & mPDF.GetPdfNameWithoutTMP(restrictedPdf) & "' requires a password.", restrictedPdf)

                ' Cancelling the dialog yields an empty string, so the function returns False at
                ' once and CorrectPassword keeps its old value.
                If String.IsNullOrEmpty(password) Then Exit Function
                If password <> "" Then
                    'I CREATED THE FOLLOWING SECTION ON 12/08/2014
                    On Error Resume Next

                    pdfObject.Load(restrictedPdf, password)
                    ' The password from the first prompt failed again, so the user gets exactly
                    ' one more try.
                    If Err.Number = 5 Then
                        password = ShowPasswordDialog("The password is not valid. Please enter again.", restrictedPdf)

                        If String.IsNullOrEmpty(password) Then Exit Function
                        If password <> "" Then
                            On Error Resume Next
                            pdfObject.Load(restrictedPdf, password) 'Open the pdf with the password
                            If Err.Number = 0 Then
                                BooleanFlag = True
                            Else
                                ' The third load also failed, so the user is told the action
                                ' cannot go ahead and False is returned.
                                MsgBox("Invalid Password." & vbNewLine & vbNewLine & "The action you had initiated cannot be executed to the '" & mPDF.GetPdfNameWithoutTMP(restrictedPdf) & "' file.", MsgBoxStyle.Exclamation)
                            End If

                        End If

                    ElseIf Err.Number = 0 Then
                        BooleanFlag = True
                    End If
                End If
            Else
                BooleanFlag = False
                ' sendMessage lets the caller report the file as damaged rather than locked.
                sendMessage = mFileHandling.fncGetFileName(restrictedPdf) & " appears to be an invalid PDF"

            End If
        ElseIf Err.Number = 0 Then
            BooleanFlag = True
        Else
            ' Errors other than number 5 are cleared and the function returns False with no prompt
            ' or message.
            Err.Clear()

            'RESPONSIBLE FOR NON-ENGLISH OS PDFs
        End If

        ' The last password tried is written back even when it did not open the file; after a
        ' success, the caller can pass it in again to skip the prompt.
        CorrectPassword = password

        Return BooleanFlag
        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSelectPdf.TryPasswordProtectedPDF_Rasterizer")
    End Function

    ''' <summary>
    ''' Returns the text typed in frmPassword when the user confirms with OK, and an empty string
    ''' for Cancel or any other result.
    ''' </summary>
    Private Function ShowPasswordDialog(Msg As String, restrictedPdf As String)
        On Error GoTo L1

        Dim mPassword As String = ""
        Dim oPasswordForm As New frmPassword
        oPasswordForm.lblEnterPassword.Text = Msg

        oPasswordForm.BringToFront()
        ' TopMost keeps the modal password form above other windows so the prompt is not hidden.
        oPasswordForm.TopMost = True

        If oPasswordForm.ShowDialog = DialogResult.OK Then
            mPassword = oPasswordForm.tbPassword.Text
        Else
            mPassword = ""
        End If
        ' The form is closed and the reference dropped after each use, so every call builds a
        ' fresh dialog.
        If oPasswordForm IsNot Nothing Then oPasswordForm.Close()
        oPasswordForm = Nothing
        Return mPassword
        Exit Function
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSelectPdf.ShowPasswordDialog")
    End Function

    ''' <summary>
    ''' Maps a page-size combo box index to a SelectPdf page size, in list order: 0 A4, 1 Letter, 2
    ''' A3, 3 Legal, 4 Tabloid, 5 Statement, 6 B4, 7 B5, 8 A2, 9 None.
    ''' </summary>
    Public Function GetSelectPdfPageSizeFromComboBox(intPageSize As Integer) As PdfPageSize
        On Error GoTo L0
        Dim oPageSize As PdfPageSize = Nothing

        Select Case intPageSize
            Case 0
                'A4		210	    297	
                oPageSize = PdfPageSize.A4
            Case 1
                'Letter			8.5	    11	
                oPageSize = PdfPageSize.Letter

            Case 2
                oPageSize = PdfPageSize.A3
            Case 3
                oPageSize = PdfPageSize.Legal
            Case 4
                oPageSize = PdfPageSize.Tabloid
            Case 5
                oPageSize = PdfPageSize.Statement
            Case 6
                oPageSize = PdfPageSize.B4
            Case 7
                oPageSize = PdfPageSize.B5
            Case 8
                oPageSize = PdfPageSize.A2
            Case 9
                oPageSize = PdfPageSize.None

            ' Any other index, such as -1 when nothing is selected, falls back to A4.
            Case Else
                oPageSize = PdfPageSize.A4
        End Select
        Return oPageSize

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSelectPdf.GetSelectPdfPageSizeFromComboBox")
    End Function
    ''' <summary>
    ''' Same retry flow as the rasterizer overload, but it prompts with InputBox.
    ''' </summary>
    Public Function TryPasswordProtectedPDF_selectPdf(ByRef pdfObject As SelectPdf.PdfToText, ByVal restrictedPdf As String, Optional ByRef CorrectPassword As String = "", Optional ByRef sendMessage As String = "") As Boolean
        On Error GoTo L1

        Dim BooleanFlag As Boolean = False
        Dim password As String = CorrectPassword

        If My.Computer.FileSystem.FileExists(restrictedPdf) = False Then Exit Function

        On Error Resume Next
        If password = "" Then
            pdfObject.Load(restrictedPdf)
        Else
            pdfObject.Load(restrictedPdf, password)
        End If

        If Err.Number = 5 Then
            If mSelectPdf.CheckIfPasswordIncorrect(Err.Description) Then
                password = InputBox("The file '" & mPDF.GetPdfNameWithoutTMP(restrictedPdf) & "' requires a password.")
                ' Cancelling the InputBox gives an empty string, which skips the retries but still
                ' reaches the write-back below. CorrectPassword therefore becomes empty, unlike in
                ' the rasterizer overload.
                If password <> "" Then
                    'I CREATED THE FOLLOWING SECTION ON 12/08/2014
                    On Error Resume Next

                    pdfObject.Load(restrictedPdf, password)
                    If Err.Number = 5 Then
                        password = InputBox("The password is not valid. Please enter again.")
                        If password <> "" Then
                            On Error Resume Next
                            pdfObject.Load(restrictedPdf, password) 'Open the pdf with the password
                            If Err.Number = 0 Then
                                BooleanFlag = True
                            Else
                                MsgBox("Invalid Password." & vbNewLine & vbNewLine & "The action you had initiated cannot be executed to the '" & mPDF.GetPdfNameWithoutTMP(restrictedPdf) & "' file.", MsgBoxStyle.Exclamation)
                            End If
                        End If

                    ElseIf Err.Number = 0 Then
                        BooleanFlag = True
                    End If
                End If
            Else
                BooleanFlag = False
                sendMessage = mFileHandling.fncGetFileName(restrictedPdf) & " appears to be an invalid PDF"
            End If
        ElseIf Err.Number = 0 Then
            BooleanFlag = True
        Else
            Err.Clear()
        End If

        CorrectPassword = password

        Return BooleanFlag
        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSelectPdf.TryPasswordProtectedPDF_SelectPdf")
    End Function
    ''' <summary>
    ''' True when the load error text contains "password" in any letter case. Otherwise the result
    ''' is True exactly when IsEnglishOS reports a non-English system, so any error there is treated
    ''' as a password problem.
    ''' </summary>
    Public Function CheckIfPasswordIncorrect(strSendMessage As String) As Boolean
        On Error GoTo L0
        Dim booSendValue As Boolean = False

        If InStr(LCase(strSendMessage), "password") > 0 Then
            booSendValue = True
        Else
            booSendValue = Not IsEnglishOS()
        End If

        Return booSendValue

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSelectPdf.CheckIfPasswordIncorrect")
    End Function

    ''' <summary>
    ''' Saves the page range either as one file per page or as one combined file, in text or HTML.
    ''' It returns True after the last save; an error goes to the handler and the default False is
    ''' returned.
    ''' </summary>
    Function SavePdfAsTextFile(pdfToText As SelectPdf.PdfToText, sourcePdf As String, strOutputFolder As String, blnHtml As Boolean, blnSingleFile As Boolean, StartPageNumber As Integer, EndPageNumber As Integer) As Boolean
        On Error GoTo L0
        Dim SavedAsTextFile As Boolean = False

        Dim strFileName As String = ""
        SavedAsTextFile = False

        ' Single-column layout with clipping is applied before every save, so output does not
        ' depend on earlier settings of the shared PdfToText.
        pdfToText.Layout = SelectPdf.TextLayout.SingleColumn
        pdfToText.ClipText = True
        Select Case blnSingleFile
            Case False
                Dim NumberOfPages As Integer = 0
                Dim strOutputPdf As String = ""
                NumberOfPages = pdfToText.GetPageCount()

                ' An EndPageNumber of 0 means "up to the last page"; for example, StartPageNumber
                ' 2 with EndPageNumber 0 on a 5-page file exports pages 2 to 5.
                If EndPageNumber = 0 Then
                    NumberOfPages = pdfToText.GetPageCount()
                Else
                    NumberOfPages = EndPageNumber
                End If
                ' Each pass narrows the range to a single page, so each output file holds one
                ' page.
                For pageCounter = StartPageNumber To NumberOfPages
                    pdfToText.StartPageNumber = pageCounter
                    pdfToText.EndPageNumber = pageCounter
                    If Not blnHtml Then
                        ' Per-page names follow "<source name> - <page>.txt", for example "Report
                        ' - 3.txt", and are used exactly as built.
                        strOutputPdf = fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(sourcePdf) & " - " & pageCounter & ".txt"
                        pdfToText.SaveText(strOutputPdf)
                    Else
                        strOutputPdf = fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(sourcePdf) & " - " & pageCounter & ".htm"
                        pdfToText.SaveHtml(strOutputPdf)
                    End If
                Next
            Case True
                If Not blnHtml Then
                    strFileName = fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(sourcePdf) & ".txt"
                Else
                    strFileName = fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(sourcePdf) & ".htm"
                End If

                ' Only the combined file's name goes through GetFileNamePathWithoutOverwriting
                ' before saving.
                strFileName = mFileHandling.GetFileNamePathWithoutOverwriting(strFileName)

                pdfToText.StartPageNumber = StartPageNumber
                pdfToText.EndPageNumber = EndPageNumber

                If Not blnHtml Then
                    pdfToText.SaveText(strFileName)
                Else
                    pdfToText.SaveHtml(strFileName)
                End If
        End Select

        SavedAsTextFile = True
        Return SavedAsTextFile

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSelectPdf.SavePdfAsTextFile")
    End Function

    ''' <summary>
    ''' Saves the whole StartPageNumber to EndPageNumber range into one file named after the start
    ''' page only. For example, pages 3 to 7 of Report go into "Report - 3.txt".
    ''' </summary>
    Function SavePdfAsTextFile(ByRef pdfToText As SelectPdf.PdfToText, sourcePdf As String, strOutputFolder As String, blnHtml As Boolean, StartPageNumber As Integer, EndPageNumber As Integer) As Boolean
        On Error GoTo L0
        Dim blnSavedAsSpecialTextFile As Boolean = False
        blnSavedAsSpecialTextFile = False

        pdfToText.Layout = SelectPdf.TextLayout.SingleColumn
        pdfToText.ClipText = True
        Dim strOutputPdf As String = ""

        pdfToText.StartPageNumber = StartPageNumber
        pdfToText.EndPageNumber = EndPageNumber

        If Not blnHtml Then
            strOutputPdf = fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(sourcePdf) & " - " & StartPageNumber & ".txt"
            pdfToText.SaveText(strOutputPdf)
        Else
            strOutputPdf = fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(sourcePdf) & " - " & StartPageNumber & ".htm"
            pdfToText.SaveHtml(strOutputPdf)
        End If

        blnSavedAsSpecialTextFile = True
        Return blnSavedAsSpecialTextFile

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSelectPdf.SavePdfAsTextFile")
    End Function

    ''' <summary>
    ''' Writes to a path the caller has already chosen, using whatever page range is already set on
    ''' pdfToText; only the layout and clipping are set here.
    ''' </summary>
    Function SavePdfAsTextHtmlFile(ByRef pdfToText As SelectPdf.PdfToText, strOutputFile As String, blnHtml As Boolean) As Boolean
        On Error GoTo L0
        Dim SavedAsTextFile As Boolean = False

        SavedAsTextFile = False

        pdfToText.Layout = SelectPdf.TextLayout.SingleColumn
        pdfToText.ClipText = True

        If Not blnHtml Then
            pdfToText.SaveText(strOutputFile)
        Else
            pdfToText.SaveHtml(strOutputFile)
        End If

        SavedAsTextFile = True

        Return SavedAsTextFile

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSelectPdf.SavePdfAsTextHtmlFile")
    End Function

    ''' <summary>
    ''' Portfolio version of the same load-and-prompt flow, using InputBox prompts like the
    ''' PdfToText overload.
    ''' </summary>
    Function TryPasswordProtectedPDF_selectPdf(ByRef pdfObject As SelectPdf.PdfPortfolioManager, ByVal restrictedPdf As String, Optional ByRef CorrectPassword As String = "", Optional ByRef sendMessage As String = "") As Boolean
        On Error GoTo L1

        Dim BooleanFlag As Boolean = False
        Dim password As String = CorrectPassword

        If My.Computer.FileSystem.FileExists(restrictedPdf) = False Then Exit Function

        On Error Resume Next
        If password = "" Then
            pdfObject.Load(restrictedPdf)
        Else
            pdfObject.Load(restrictedPdf, password)
        End If

        If Err.Number = 5 Then

            If mSelectPdf.CheckIfPasswordIncorrect(Err.Description) Then
                password = InputBox("The file '" & mPDF.GetPdfNameWithoutTMP(restrictedPdf) & "' requires a password.")
                ' An empty InputBox result skips the retries, and CorrectPassword is still
                ' overwritten with the empty string below.
                If password <> "" Then
                    'I CREATED THE FOLLOWING SECTION ON 12/08/2014
                    On Error Resume Next

                    pdfObject.Load(restrictedPdf, password)
                    If Err.Number = 5 Then
                        password = InputBox("The password is not valid. Please enter again.")
                        If password <> "" Then
                            On Error Resume Next
                            pdfObject.Load(restrictedPdf, password) 'Open the pdf with the password
                            If Err.Number = 0 Then
                                BooleanFlag = True
                            Else
                                MsgBox("Invalid Password." & vbNewLine & vbNewLine & "The action you had initiated cannot be executed to the '" & mPDF.GetPdfNameWithoutTMP(restrictedPdf) & "' file.", MsgBoxStyle.Exclamation)
                            End If
                        End If

                    ElseIf Err.Number = 0 Then
                        BooleanFlag = True
                    End If
                End If
            Else
                BooleanFlag = False
                sendMessage = mFileHandling.fncGetFileName(restrictedPdf) & " appears to be an invalid PDF"
            End If
        ElseIf Err.Number = 0 Then
            BooleanFlag = True
        Else
            Err.Clear()
        End If

        CorrectPassword = password

        Return BooleanFlag
        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSelectPdf.TryPasswordProtectedPDF_Portfolio")
    End Function
End Module
