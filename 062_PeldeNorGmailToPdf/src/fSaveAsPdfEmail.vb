''' <summary>
''' Options before one e-mail is saved as PDF (fMain's "Save As PDF" on the e-mail list): what
''' happens to its attachments, the templates and page setup. The file name is asked next by
''' fMain.SaveEmailToPdf, so there is no destination folder and no merging.
''' </summary>
Public Class fSaveAsPdfEmail
    Inherits fSaveAsPdfEmails

    Public Sub New()
        MyBase.New()
        blnSingleEmail = True
    End Sub
End Class
