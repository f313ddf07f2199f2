' Loads PDFs through GemBox.Pdf to detect and open password-protected files, and turns stored
' global settings into GemBox.Document conformance levels and image DPI values.
' IsPdfPasswordProtected only probes for encryption and discards the document.
' TryPasswordProtectedPDF opens the document, prompting through frmPassword until a password works
' or the user gives up, and hands the working password back by reference. GetPdfNameWithoutTMP
' supplies the file name shown in that prompt. The two settings functions read objGlobalSettings
' and fall back to None or 0 for indexes they don't list.
Imports GemBox.Pdf

Module mPDF

    ''' <summary>
    ''' Returns True only when loading raised LoadingEncrypted, that is, when the file is encrypted;
    ''' a missing file returns False without loading. The handler records the event but supplies no
    ''' password, and both catch blocks are silent, so the result comes from hasPassword alone and
    ''' not from whether Load succeeded.
    ''' </summary>
    Public Function IsPdfPasswordProtected(ByVal PdfFile As String) As Boolean

        Dim intProgress As Integer = 10

        ' Check if the file exists
        If Not My.Computer.FileSystem.FileExists(PdfFile) Then Exit Function

        intProgress = 20

        Dim document As GemBox.Pdf.PdfDocument = Nothing

        ' When a password-protected file is opened, 
        ' PdfDocument raises LoadingEncrypted event.
        ' Set a password inside the handler that
        ' checks if it is correct using
        ' InvalidPdfPasswordException.

        Dim hasPassword As Boolean

        intProgress = 30

        hasPassword = False

        intProgress = 40

        Dim options As New PdfLoadOptions()

        intProgress = 50

        ' Authorization is requested while loading, so the encryption check, and with it
        ' LoadingEncrypted, happens inside the Load call below.
        options.AuthorizationOnDocumentOpen = True

        intProgress = 60

        ' The lambda captures the local hasPassword, so setting it here changes the value read at
        ' the Return.
        AddHandler options.LoadingEncrypted,
                    Sub(sender, e)
                        hasPassword = True
                    End Sub

        intProgress = 90

        Try

            intProgress = 100

            document = PdfDocument.Load(PdfFile, options)

            intProgress = 110

            ' The document is closed at once because it is only opened to trigger the event; its
            ' content is never used.
            document.Close()

            intProgress = 120

            document = Nothing

            intProgress = 130


        Catch exSecurity As GemBox.Pdf.Security.InvalidPdfPasswordException

            'The password provided is incorrect.
            intProgress = 140

        Catch ex As Exception
            'Other error
            intProgress = 150

        End Try

        intProgress = 160

        Return hasPassword
    End Function


    ''' <summary>
    ''' Returns the file name part with ".pdf.tmp" replaced by ".pdf", for display in the password
    ''' prompt; for example "scan.pdf.tmp" becomes "scan.pdf". Replace compares case-sensitively
    ''' here, so "SCAN.PDF.TMP" is left as it is, and names without the suffix pass through
    ''' unchanged.
    ''' </summary>
    Public Function GetPdfNameWithoutTMP(ByVal strPdfFileName As String) As String

10:     On Error GoTo PROC_ERR

20:     Dim strTmpFile As String = ""

30:     strTmpFile = mFileHandling.fncGetFileName(strPdfFileName)

40:     strTmpFile = Replace(strTmpFile, ".pdf.tmp", ".pdf")

50:     Return strTmpFile

' After logging, the function returns Nothing.
PROC_ERR:
70:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDF.GetPdfNameWithoutTMP")

    End Function


    ''' <summary>
    ''' Opens restrictedPdf into pdfObject and returns True only if Load succeeded and the user
    ''' never cancelled the prompt. A CorrectPassword passed in is tried first without prompting. On
    ''' success it receives the password that worked, or keeps its incoming value for an unencrypted
    ''' file. A missing file returns False and leaves pdfObject untouched.
    ''' </summary>
    Public Function TryPasswordProtectedPDF(ByRef pdfObject As PdfDocument, ByVal restrictedPdf As String, Optional ByRef CorrectPassword As String = "", Optional ByVal blnReadOnly As Boolean = False) As Boolean

        Dim intProgress As Integer = 10

        Dim blnOKAllIdiot As Boolean = False

        ' Set when the user cancels the dialog and checked after Load, so a cancelled prompt never
        ' counts as success.
        Dim blnPdfPasswordCancelled As Boolean = False

        intProgress = 20

        ' Shared with the handler below; an empty value means the next attempt must ask the user.
        Dim strPdfPassword As String = CorrectPassword

        intProgress = 30

        ' Check if the file exists
        If Not My.Computer.FileSystem.FileExists(restrictedPdf) Then Exit Function

        Dim options As PdfLoadOptions

        intProgress = 40

        ' When a password-protected file is opened, 
        ' PdfDocument raises LoadingEncrypted event.
        ' Set a password inside the handler that
        ' checks if it is correct using
        ' InvalidPdfPasswordException.

        options = New PdfLoadOptions()

        intProgress = 50
        options.AuthorizationOnDocumentOpen = True

        intProgress = 60
        options.ReadOnly = blnReadOnly

        intProgress = 70
        ' Runs inside Load when the file is encrypted. Each pass asks for a password if none is
        ' held and tries it with e.SetPassword. A wrong password is cleared, the user is warned
        ' and asked again, so the loop ends only on a correct password or an empty or cancelled
        ' entry.
        AddHandler options.LoadingEncrypted,
                    Sub(sender, e)

                        Do

                            ' Example: a wrong CorrectPassword "abc" skips the dialog on the first
                            ' pass, is cleared when SetPassword fails, and the second pass then
                            ' opens the dialog.
                            If strPdfPassword = "" Then
                                Dim frmPdfPasswordGetter As New frmPassword

                                With frmPdfPasswordGetter
                                    .lblEnterPassword.Text = "'" & GetPdfNameWithoutTMP(restrictedPdf) & "' file is password-protected. Please enter a Password."
                                    .BringToFront()
                                    .TopMost = True
                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        strPdfPassword = .tbPassword.Text
                                    Else
                                        blnPdfPasswordCancelled = True
                                        strPdfPassword = ""
                                    End If

                                    If frmPdfPasswordGetter IsNot Nothing Then
                                        frmPdfPasswordGetter.Close()
                                    End If
                                    frmPdfPasswordGetter = Nothing

                                End With


                            End If

                            ' An empty entry, from Cancel or from OK with a blank box, leaves the
                            ' handler without setting a password. A blank OK is not flagged as
                            ' cancelled, so success then depends on Load alone.
                            If String.IsNullOrEmpty(strPdfPassword) Then
                                ' Can't determine password, abort execution
                                Return
                            End If

                            ' Try password, if it fails alert and loop
                            If Not e.SetPassword(strPdfPassword) Then
                                strPdfPassword = ""
                                MsgBox("The password is incorrect, please try again", vbCritical)
                            Else
                                Exit Sub
                            End If

                        Loop
                    End Sub

        intProgress = 310
        Try

            intProgress = 320
            ' Load runs the handler's dialog loop, so this call returns only after the password
            ' question is settled.
            pdfObject = PdfDocument.Load(restrictedPdf, options)

            intProgress = 330
            ' This is copied back even after a cancelled prompt, in which case it is empty.
            CorrectPassword = strPdfPassword

            If blnPdfPasswordCancelled = False Then

                intProgress = 340
                blnOKAllIdiot = True

            End If


            intProgress = 380
        Catch exSecurity As GemBox.Pdf.Security.InvalidPdfPasswordException

            ' pdfObject still holds whatever the caller passed in, because Load threw before
            ' assigning; that object is closed and cleared here.
            intProgress = 390
            'The password provided is incorrect.
            If pdfObject IsNot Nothing Then
                intProgress = 400
                pdfObject.Close()

                intProgress = 410
                pdfObject = Nothing

                intProgress = 420
            End If

            intProgress = 430
            blnOKAllIdiot = False

            intProgress = 440

        Catch ex As Exception

            intProgress = 450
            'Other error
            If pdfObject IsNot Nothing Then
                intProgress = 460
                pdfObject.Close()

                intProgress = 470
                pdfObject = Nothing

                intProgress = 480
            End If

            intProgress = 490
            blnOKAllIdiot = False

            ' Shows the inner exception's message when there is one, otherwise the outer message.
            MsgBox(If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ex.Message))

            intProgress = 510
        End Try

        intProgress = 520
        TryPasswordProtectedPDF = blnOKAllIdiot

    End Function

    ''' <summary>
    ''' Maps the stored level index 0–7 (frmPdfA's order: 1a, 2a, 3a, 1b, 2b, 3b, 2u, 3u) to
    ''' GemBox.Document levels. Saved settings depend on this order, and any other index gives None.
    ''' </summary>
    Public Function GemBoxPdfConformanceLevel() As GemBox.Document.PdfConformanceLevel

10:     On Error GoTo PROC_ERR

20:     Dim ePdfConformanceLevel As GemBox.Document.PdfConformanceLevel = Nothing

30:     Select Case objGlobalSettings.intPdfConformanceLevel

            ' -1 is matched explicitly but gives the same None as Case Else.
            Case -1
40:             ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.None
50:
            Case 0
60:             ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.PdfA1a
70:
            Case 3
80:             ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.PdfA1b
90:
            Case 1
100:            ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.PdfA2a
110:
            Case 4
120:            ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.PdfA2b
130:
            Case 6
140:            ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.PdfA2u
150:
            Case 2
160:            ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.PdfA3a
170:
            Case 5
180:            ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.PdfA3b
190:
            Case 7
200:            ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.PdfA3u
210:
            Case Else
220:            ePdfConformanceLevel = GemBox.Document.PdfConformanceLevel.None
230:
        End Select

240:    Return ePdfConformanceLevel

PROC_ERR:
260:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfConversion.GemBoxPdfConformanceLevel")

    End Function

    ''' <summary>
    ''' Returns the DPI for the stored index 0–3 (0→96, 1→150, 2→220, 3→330), but only when
    ''' intEnableImageDpi is non-zero. If it is disabled, or the index is anything else such as 4,
    ''' the function returns 0.
    ''' </summary>
    Public Function GemBoxPdfImageDpi() As Integer

10:     On Error GoTo PROC_ERR

20:     Dim intImageDpi As Integer = 0

30:     If objGlobalSettings.intEnableImageDpi <> 0 Then

40:         Select Case objGlobalSettings.intImageDPI

                Case 0
50:                 intImageDpi = 96
60:
                Case 1
70:                 intImageDpi = 150
80:
                Case 2
90:                 intImageDpi = 220
100:
                Case 3
110:                intImageDpi = 330
120:
            End Select

        End If

130:    Return intImageDpi

PROC_ERR:
150:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfConversion.GemBoxPdfImageDpi")

    End Function

End Module
