''' <summary>
''' The Redemption (MAPI) session the publisher reads Outlook items and folders through.
''' </summary>
Public Module mRedemption

    Public objRdoSession As Redemption.RDOSession
    Public OutlookCurrentUserName As String = ""
    Public OutlookCurrentUserEmail As String = ""

    ''' <summary>
    ''' Opens the session on the default profile once.
    ''' </summary>
    Public Sub StartRdoSession()
10:     On Error GoTo L0
20:     If Not objRdoSession Is Nothing Then
30:         If objRdoSession.LoggedOn Then Exit Sub
40:     End If
50:     objRdoSession = New Redemption.RDOSession
60:     objRdoSession.Logon()
70:     If OutlookCurrentUserName = "" Then
80:         On Error Resume Next
90:         OutlookCurrentUserName = objRdoSession.CurrentUser.Name
100:        OutlookCurrentUserEmail = objRdoSession.CurrentUser.SMTPAddress
110:        Err.Clear()
120:    End If
        Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "Redemption.StartRdoSession")
    End Sub

    ''' <summary>
    ''' Starts Redemption: the session is opened when not open yet.
    ''' </summary>
    Public Function funcStartRedemption() As Boolean
10:     On Error GoTo L0
20:     StartRdoSession()
30:     Return Not objRdoSession Is Nothing
L0:
40:     Call subGlobalErrorHandler(Err, Erl(), "Redemption.funcStartRedemption")
        Return False
    End Function

    Public Sub subShutdownRdoSession()
10:     On Error Resume Next
20:     If Not objRdoSession Is Nothing Then
30:         If objRdoSession.LoggedOn Then objRdoSession.Logoff()
40:     End If
50:     objRdoSession = Nothing
60:     Err.Clear()
    End Sub

    ''' <summary>
    ''' A user property of the item (its Outlook field strFieldName), converted to the type asked
    ''' for; when blnCreate is False an absent property gives the empty value of that type.
    ''' </summary>
    Public Function GetFieldValueFromItemRDO(ByVal objItem As Object, ByVal strFieldName As String, Optional ByVal intType As VariantType = VariantType.String, Optional ByVal blnCreate As Boolean = False) As Object
10:     On Error GoTo L0
20:     Dim objProperty As Object = objItem.UserProperties.Find(strFieldName)
30:     If objProperty Is Nothing Then
40:         If blnCreate Then
50:             objProperty = objItem.UserProperties.Add(strFieldName, 1)
60:         Else
70:             Return fNZ(Nothing, intType)
80:         End If
90:     End If
100:    Return fNZ(objProperty.Value, intType)
L0:
110:    Call subGlobalErrorHandler(Err, Erl(), "Redemption.GetFieldValueFromItemRDO", strFieldName)
        Return fNZ(Nothing, intType)
    End Function

    ''' <summary>
    ''' Writes a text user property of the item and saves the item.
    ''' </summary>
    Public Sub SetFieldValueToItemRDO(ByVal objItem As Object, ByVal strFieldName As String, ByVal objValue As Object)
10:     On Error GoTo L0
20:     Dim objProperty As Object = objItem.UserProperties.Find(strFieldName)
30:     If objProperty Is Nothing Then objProperty = objItem.UserProperties.Add(strFieldName, 1)
40:     objProperty.Value = CStr(fNZ(objValue, VariantType.String))
50:     objItem.Save()
        Exit Sub
L0:
60:     Call subGlobalErrorHandler(Err, Erl(), "Redemption.SetFieldValueToItemRDO", strFieldName)
    End Sub

End Module
