''' <summary>
''' The add-in's Outlook helpers, over the publisher's Outlook session (the helper's
''' mOutlookCode): the application it runs in and Outlook's major version.
''' </summary>
Public Module mOutlookCode

    Public Property oua As Microsoft.Office.Interop.Outlook.Application
        Get
            Return PeldeNor.SharePointPublisherHelper.mOutlookCode.oua
        End Get
        Set(value As Microsoft.Office.Interop.Outlook.Application)
            PeldeNor.SharePointPublisherHelper.mOutlookCode.oua = value
        End Set
    End Property

    ''' <summary>
    ''' Outlook's major version (16 for "16.0.0.0"); 0 when it cannot be read.
    ''' </summary>
    Public Function OutlookVersion2(ByVal objApp As Object) As Integer
10:     On Error GoTo L0
20:     Return CInt(Val(Split(CStr(objApp.Version), ".")(0)))
L0:
30:     subGlobalErrorHandler(Err, Erl(), "OutlookCode.OutlookVersion2", "")
        Return 0
    End Function

End Module

''' <summary>
''' The add-in's view of the shared variables: the view chosen in the Current View menu is the one
''' the automation part of the add-in keeps.
''' </summary>
Public Module mVariables

    Public Property SelectedViewID As String
        Get
            Return PeldeNor.SharePointPublisherAddinP.mVariables.SelectedViewID
        End Get
        Set(value As String)
            PeldeNor.SharePointPublisherAddinP.mVariables.SelectedViewID = value
        End Set
    End Property

End Module
