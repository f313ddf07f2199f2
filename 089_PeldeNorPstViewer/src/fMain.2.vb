Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private blnFromInbox As Boolean = False
    Private blnCancelLoading As Boolean = False

    Private blnFinishedLoading As Boolean = False
    Private SelectedEmailFolderPath As String = ""

    Private blnCancel As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Skip managed cleanup when called from the finalizer or when no designer container
            ' exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is still disposed even when components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
