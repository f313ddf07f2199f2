' Holds one caller's contact details as public fields that start at zero or empty strings, so
' unset fields read as empty instead of Nothing, and declares conversion from and to a SharePoint
' client ListItem.
Imports Microsoft.SharePoint.Client
Public Class cCaller
    Public ID As Integer = 0
    Public FirstName As String = ""
    Public LastName As String = ""
    Public FullName As String = ""
    Public JobTitle As String = ""
    Public Email As String = ""
    Public Company As String = ""
    Public Department As String = ""
    Public Mobile As String = ""
    Public BusinessPhone As String = ""
    Public HomePhone As String = ""
    Public FaxNumber As String = ""
    Public Address As String = ""
    Public City As String = ""
    Public State As String = ""
    Public ZIP As String = ""
    Public Country As String = ""
    Public Website As String = ""
    Public Sub FromListItem(objItem As ListItem)

    End Sub
    Public Function ToListItem() As Object

    End Function
End Class
