' Holds one monitored folder's default ticket settings and converts them to and from a
' '|'-separated line. ReadFromString reads the fields by position, in the same order ToStringText
' writes them. It then looks up the configured list named by SharePointList.
Partial Public Class cMonitoredFolderData
    Public FolderPath As String
    Public DefaultProblemCategory As String
    Public DefaultProblemType As String
    Public DefaultTechnician As String
    Public DefaultStatus As String
    Public DefaultSLA As String
    Public SharePointList As String
    Public Active As Integer
    Public objConfiguredList As cConfiguredList

    Public Function ToStringText() As String
        On Error GoTo ErrorHandler

        'This is method "toString"
        Dim strData As String
        ' Status is written before technician, and DefaultSLA is not passed through EncodeValue;
        ' the trailing '|' yields a ninth, empty piece that ReadFromString ignores.
        strData = EncodeValue(Me.FolderPath) & "|" &
            EncodeValue(DefaultProblemCategory) & "|" &
            EncodeValue(DefaultProblemType) & "|" &
            EncodeValue(DefaultStatus) & "|" &
            EncodeValue(DefaultTechnician) & "|" &
            EncodeValue(SharePointList) & "|" &
            CStr(Active) & "|" &
            DefaultSLA & "|"
        ToStringText = strData


        Exit Function
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "MonitoredFolderData.ToString", "")
    End Function

    Public Sub ReadFromString(ByVal strData As String)
        On Error GoTo ErrorHandler

        Dim objDetailsList
        ' A blank string leaves every field as it was; fewer than eight pieces, or a non-numeric
        ' Active value, raises an error that goes to the handler.
        If Not Trim(strData) = "" Then
            'This is method FromString.  Gets the data from the string
            objDetailsList = Split(strData, "|")

            Me.FolderPath = DecodeValue(objDetailsList(0))
            Me.DefaultProblemCategory = DecodeValue(objDetailsList(1))
            Me.DefaultProblemType = DecodeValue(objDetailsList(2))
            Me.DefaultStatus = DecodeValue(objDetailsList(3))
            Me.DefaultTechnician = DecodeValue(objDetailsList(4))
            Me.SharePointList = DecodeValue(objDetailsList(5))
            Me.Active = CInt(objDetailsList(6))
            Me.DefaultSLA = CStr(objDetailsList(7))
        End If

        'Load the template defined
        Select Case Me.SharePointList
            Case ""
            Case Else
                ' A failed lookup is ignored and leaves objConfiguredList unchanged; the lookup
                ' runs even when the input string was blank, using the SharePointList already
                ' held.
                On Error Resume Next
                Me.objConfiguredList = mVariables.objTeamSettings.GetCommonConfigureListFromKey2(Me.SharePointList)
                Err.Clear()
        End Select
        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "MonitoredFolderData.ReadFromString", "")
    End Sub
End Class
