''' <summary>
''' The licence calls the main window makes as mLicense.*: the trial state is the organizer's
''' licence store (PeldeNor.PdfOrganizer.mLicense), read through, never bypassed.
''' </summary>
Public Module mLicense

    Public ReadOnly Property blnRegistered As Boolean
        Get
            Return PeldeNor.PdfOrganizer.mLicense.blnRegistered
        End Get
    End Property

    Public Function IsTrialOver() As Boolean
        Return PeldeNor.PdfOrganizer.mLicense.IsTrialOver()
    End Function

    ''' <summary>Told when the trial is over and the queue is full: offers the purchase page.</summary>
    Public Sub subNagUpgradeToPaidVersion()
10:     On Error GoTo L1
20:     If MsgBox("The trial period of " & APP_TITLE & " is over: only 1 PDF file can be queued at a time." & vbCrLf & vbCrLf &
                  "Would you like to buy the full version now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, APP_TITLE) = MsgBoxResult.Yes Then
30:         mUrl.PurchaseUrl()
40:     End If
50:     Exit Sub
L1:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mLicense.subNagUpgradeToPaidVersion")
    End Sub

    ''' <summary>The support-subscription page for the stored registration.</summary>
    Public Sub subCheckSupportSubscription()
10:     On Error GoTo L1
20:     PeldeNor.PdfOrganizer.mLicense.subCheckSupportSubscription(PeldeNor.PdfOrganizer.mLicense.strRegisteredEmail & "", PeldeNor.PdfOrganizer.mLicense.strLicensedKey & "")
30:     Exit Sub
L1:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mLicense.subCheckSupportSubscription")
    End Sub
End Module
