Imports PeldeNor.FileToPDFHelper
''' <summary>
''' The licence calls the main window makes as mLicense.*: the trial state is the converter's
''' licence store (PeldeNor.FileToPDFHelper.mLicense), read through, never bypassed.
''' </summary>
Public Module mLicense

    Public ReadOnly Property blnRegistered As Boolean
        Get
            Return PeldeNor.FileToPDFHelper.mLicense.blnRegistered
        End Get
    End Property

    Public Function IsTrialOver() As Boolean
        Return PeldeNor.FileToPDFHelper.mLicense.IsTrialOver()
    End Function

    ''' <summary>Told when the trial is over and more than 10 files are queued: offers the purchase page.</summary>
    Public Sub subNagUpgradeToPaidVersion()
10:     On Error GoTo L1
20:     If MsgBox("The trial period of " & APP_TITLE & " is over: only 10 files can be inserted at a time." & vbCrLf & vbCrLf &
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
20:     Dim strUrl As String = "https://www.peldenor.example/help/AppSupportSubscription.php?App=PPI"
30:     If PeldeNor.FileToPDFHelper.mLicense.blnRegistered AndAlso PeldeNor.FileToPDFHelper.mLicense.strRegisteredEmail & "" <> "" AndAlso PeldeNor.FileToPDFHelper.mLicense.strLicensedKey & "" <> "" Then
40:         strUrl &= "&Email=" & Uri.EscapeDataString(PeldeNor.FileToPDFHelper.mLicense.strRegisteredEmail) & "&Key=" & Uri.EscapeDataString(PeldeNor.FileToPDFHelper.mLicense.strLicensedKey)
50:     End If
60:     ExecuteShell(strUrl)
70:     Exit Sub
L1:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mLicense.subCheckSupportSubscription")
    End Sub
End Module
