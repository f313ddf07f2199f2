''' <summary>
''' Holds one monitored folder's ticket defaults and serializes them as "|"-delimited text.
''' </summary>
Public Class cMonitoredFolderData
    Public FolderPath As String 'For which folder, the configuration is for
    Public DefaultProblemCategory As String 'Default problem category for this folder
    Public DefaultProblemType As String 'Default problem type for requests coming to this folder
    Public DefaultTechnician As String 'Default Owner
    Private DefaultTechnicianEmail As String = "" 'default owner email
    Public DefaultStatus As String 'new status of open, awaiting approval incoming to the folder
    Public DefaultSLA As String
    Public SharePointList As String 'target is SharePoint (common to Email and webform, IT support, Admin Support)
    Public Active As Integer 'whether the folder is active now
    Public ActionMode As String
    Public objConfiguredList As cConfiguredList

    ''' <summary>
    ''' The field order is path, category, type, status, technician, email, list, active, mode, SLA.
    ''' ReadFromString depends on this order. Active, ActionMode and DefaultSLA are not encoded, so
    ''' a "|" inside them shifts every later field.
    ''' </summary>
    Public Function ToStringText() As String
        On Error GoTo EH
        Dim strValue As String = EncodeValue(Me.FolderPath) & "|" & EncodeValue(Me.DefaultProblemCategory) & "|" & EncodeValue(Me.DefaultProblemType) _
            & "|" & EncodeValue(Me.DefaultStatus) & "|" & EncodeValue(Me.DefaultTechnician) & "|" & EncodeValue(Me.DefaultTechnicianEmail) _
            & "|" & EncodeValue(Me.SharePointList) & "|" & Me.Active & "|" & Me.ActionMode & "|" & Me.DefaultSLA & "|"
        Return strValue

        Exit Function
EH:
        subGlobalErrorHandler(Err, Erl, "MonitoredFolderData.ToString", "")
    End Function

    ''' <summary>
    ''' Fields 0 to 7 are required. A shorter string jumps to EH and leaves the earlier fields
    ''' already set.
    ''' </summary>
    Public Sub ReadFromString(strData As String)
        On Error GoTo EH

        Dim arrData
        If Trim(strData) <> "" Then

            arrData = Split(strData, "|")
            Me.FolderPath = DecodeValue(arrData(0))
            Me.DefaultProblemCategory = DecodeValue(arrData(1))
            Me.DefaultProblemType = DecodeValue(arrData(2))
            Me.DefaultStatus = DecodeValue(arrData(3))
            Me.DefaultTechnician = DecodeValue(arrData(4))
            Me.DefaultTechnicianEmail = DecodeValue(arrData(5))
            Me.SharePointList = DecodeValue(arrData(6))
            Me.Active = arrData(7)
            On Error Resume Next
            ' Older strings without field 8 fall back to LANG_BOTH. A missing field 9 leaves
            ' DefaultSLA unchanged.
            Me.ActionMode = arrData(8)
            If Err.Number <> 0 Then
                Me.ActionMode = LANG_BOTH
            End If
            Me.DefaultSLA = arrData(9)
            Err.Clear()
        End If
        ' This runs even for blank input, using whatever SharePointList already holds. A failed
        ' lookup leaves objConfiguredList as it was.
        Dim strListKey As String = Me.SharePointList
        If strListKey <> "" Then
            On Error Resume Next
            Me.objConfiguredList = objTeamSettings.GetCommonConfigureListFromKey2(strListKey)
            Err.Clear()

        End If

        Exit Sub
EH:
        subGlobalErrorHandler(Err, Erl, "MonitoredFolderData.ReadFromString", "")
    End Sub

End Class
