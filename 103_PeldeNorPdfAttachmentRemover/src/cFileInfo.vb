''' <summary>
''' A queued PDF: the converter's file record (081's cFileInfo) with the password the attachments
''' dialog took for it.
''' </summary>
Public Class cFileInfo
    Inherits PeldeNor.FileToPDFHelper.mMain.cFileInfo

    Public Password As String = ""
End Class
