''' <summary>
''' The add-in's state that its library's modules hold for the other editions: the KB list the
''' user picked (a list of this edition's settings), the message class of its KB posts, and
''' whether the code runs inside Outlook.
''' </summary>
Public Module mAddinVariables
    Public objSelectedConfigureList As PeldeNor.PersonalKBSPHelper.cConfiguredList
    Public KB_MESSAGE_CLASSS As String = "IPM.POST.PKS.KB"
    Public blnAddinMode As Boolean = False
End Module
