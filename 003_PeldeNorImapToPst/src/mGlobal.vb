''' <summary>
''' The PST target of the IMAP/Gmail to PST exports, shared by the PST folder picker, the
''' Redemption export routines and the batch form that sets them: a new PST file or an existing PST
''' folder, and the IMAP folder being exported.
''' </summary>
Public Module mGlobal
    ''' <summary>True when the export creates a new PST at OutputPstFile; False for RdoFolderPath.</summary>
    Public blnCreateNewPstFile As Boolean = False
    ''' <summary>Path of the PST file the export writes (new or existing).</summary>
    Public OutputPstFile As String = ""
    ''' <summary>Folder path inside an existing PST (as frmPST returns it) that receives the e-mails.</summary>
    Public RdoFolderPath As String = ""
    ''' <summary>IMAP path of the folder chosen in the tree, e.g. "[Gmail]/Sent Mail".</summary>
    Public ChosenFolderPath As String = ""
End Module
