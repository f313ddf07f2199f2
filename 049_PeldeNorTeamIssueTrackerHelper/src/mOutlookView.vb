''' <summary>
''' Adds or removes a "Technician" text column in the current view of an Outlook mail folder, and
''' stamps mail items with a technician name. Adding can be turned off with the team setting. It
''' first registers the user property as a folder field by saving and then deleting a temporary
''' item. It then splices TechnicianColumnXML into the view XML with AppendNewStringToContent.
''' Removal cuts the existing column's text out of the view XML. Both paths look for the column by a
''' case-insensitive search for the property's schema name in the view XML. Failures while saving or
''' applying the view are ignored, and other errors go to subGlobalErrorHandler.
''' </summary>
Public Module mOutlookView

    ''' <summary>
    ''' This property name must match the last segment of CONST_TECHNICIAN_FIELD_NAME_IN_VIEW and
    ''' the prop inside TechnicianColumnXML, so that a column added here is found again by the
    ''' existence checks.
    ''' </summary>
    Public Const TECHNICIAN_FIELD As String = "Technician"
    Public Const CONST_TECHNICIAN_FIELD_NAME_IN_VIEW As String = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/Technician"
    'The fields can be retreived by using the following in LINQ Pad:
    'http://schemas.microsoft.com/mapi/proptag/0x40720102
    'http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/
    Public Const TechnicianColumnXML As String = "<column>" & vbCrLf _
        & "<type>string</type>" & vbCrLf _
        & "<heading>Technician</heading>" & vbCrLf _
        & "<prop>http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/Technician</prop>" & vbCrLf _
        & "<width>59</width>" & vbCrLf _
        & "<style>padding-left:3px;;text-align:left</style>" & vbCrLf _
        & "<editable>0</editable>" & vbCrLf _
        & "<userheading>Technician</userheading>" & vbCrLf _
        & "</column>"

    Public Sub AddTechnicianFieldToOutlookFolderView(oufMailFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)

        Const cstrfunction_name As String = "mOutlookView.AddTechnicianFieldToOutlookFolderView"

        ' A setting of 0 turns the column off, and any other value turns it on. Removal does not
        ' check this setting.
        If objTeamSettings.intAddTechnicianFieldToOutlookView = 0 Then Exit Sub

        If oufMailFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olMailItem Then

            Dim oufFolderView As Microsoft.Office.Interop.Outlook.View
            Dim strViewXML As String
            Dim lngTechnicianPosition As Integer
            Dim strNewViewXML As String

            ' Reading CurrentView can raise an error, and Resume Next then leaves oufFolderView as
            ' Nothing, so the check below skips all the work.
            On Error Resume Next
            oufFolderView = oufMailFolder.CurrentView
            Err.Clear()

            On Error GoTo Err_Handler

            If oufFolderView Is Nothing Then
            Else
                strViewXML = oufFolderView.XML
                If strViewXML = "" Then
                Else
                    'Check if it already exists
                    If InStr(UCase(strViewXML), UCase(CONST_TECHNICIAN_FIELD_NAME_IN_VIEW)) = 0 Then
                        'Technician field does not exist.
                        'Create Technician field and add to XML
                        AddTechnicianFieldToMailOutlookFolder(oufMailFolder)

                        'Add Technician field to Folder View
                        strNewViewXML = AppendNewStringToContent(strViewXML, TechnicianColumnXML, "</column>")
                        ' When the view XML has no closing column tag, AppendNewStringToContent
                        ' hands back the original XML, so the view is rewritten unchanged.
                        If strNewViewXML = "" Then
                        Else
                            oufFolderView.XML = strNewViewXML
                            ' Errors from Save or Apply are cleared without being reported, so the
                            ' view can stay unsaved with no sign of it.
                            On Error Resume Next
                            oufFolderView.Save()
                            oufFolderView.Apply()
                            Err.Clear()
                        End If
                        
                    End If
                End If
            End If
            oufFolderView = Nothing
        End If
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl(), cstrfunction_name)
    End Sub

    Public Sub RemoveTechnicianFieldToOutlookFolderView(oufMailFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)

        Const cstrfunction_name As String = "mOutlookView.RemoveTechnicianFieldToOutlookFolderView"
        If oufMailFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olMailItem Then

            Dim oufFolderView As Microsoft.Office.Interop.Outlook.View
            Dim strViewXML As String
            Dim lngTechnicianPosition As Integer

            On Error Resume Next
            oufFolderView = oufMailFolder.CurrentView
            Err.Clear()

            On Error GoTo Err_Handler

            If oufFolderView Is Nothing Then
            Else
                strViewXML = oufFolderView.XML
                If strViewXML = "" Then
                Else
                    'Check if it exists
                    lngTechnicianPosition = InStr(UCase(strViewXML), UCase(CONST_TECHNICIAN_FIELD_NAME_IN_VIEW))
                    If lngTechnicianPosition > 0 Then
                        'Technician field exists.
                        'Remove Technician field from XML
                        Dim lngStartPosition As Integer
                        Dim lngStopPosition As Integer
                        'Find start position (start of current record
                        lngStartPosition = InStrRev(strViewXML, "<column>", lngTechnicianPosition)
                        'Find stop position (start of next record
                        lngStopPosition = InStr(lngTechnicianPosition, strViewXML, "<column>")

                        Dim strPortion1 As String
                        Dim strPortion2 As String
                        Dim strNewXML As String

                        ' Left keeps the "<" of the Technician column's opening tag, and Right
                        ' starts just after the "<" of the next opening tag, so joining them
                        ' rebuilds that tag. With "<a><column>T</column><column>X</column>", the
                        ' start is 4 and the stop is 22, and the result is
                        ' "<a><column>X</column>". If no opening tag comes before the property,
                        ' the start is 0 and strPortion1 is empty, so nothing is written.
                        strPortion1 = Left(strViewXML, lngStartPosition)
                        strPortion2 = Right(strViewXML, Len(strViewXML) - lngStopPosition)

                        If strPortion1 = "" Or strPortion2 = "" Then
                        Else
                            strNewXML = strPortion1 & strPortion2

                            If strNewXML = "" Then
                            Else
                                oufFolderView.XML = strNewXML
                                On Error Resume Next
                                oufFolderView.Save()
                                oufFolderView.Apply()
                                Err.Clear()
                            End If
                        End If
                    End If
                End If
            End If
            oufFolderView = Nothing
        End If
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl(), cstrfunction_name)
    End Sub

    Private Sub AddTechnicianFieldToMailOutlookFolder(oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)

        On Error GoTo Err_Handler

        Dim ouiNewItemTemp As Object
        Dim oupNewProperty As Microsoft.Office.Interop.Outlook.UserProperty

        On Error Resume Next
        ' Errors while adding the temporary post item are swallowed, and a missing item skips the
        ' property step.
        ouiNewItemTemp = oufFolder.Items.Add("IPM.POST")
        Err.Clear()
        On Error GoTo Err_Handler

        If ouiNewItemTemp Is Nothing Then
        Else
            On Error Resume Next
            ' The True argument adds the property to the folder's fields. Saving and then deleting
            ' the item keeps that field definition and discards the item. Errors from these three
            ' calls are ignored.
            oupNewProperty = ouiNewItemTemp.UserProperties.Add(TECHNICIAN_FIELD, Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
            On Error Resume Next
            ouiNewItemTemp.Save()
            ouiNewItemTemp.Delete()
            Err.Clear()
        End If
        ouiNewItemTemp = Nothing

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Main.AddTechnicianFieldToMailOutlookFolder")
    End Sub

    Public Function AppendNewStringToContent(strContent As String, strNewString As String, strWordToFind As String) As String

        Dim strPortion1 As String = ""
        Dim strPortion2 As String = ""
        Dim strNewContent As String

        On Error Resume Next
        strNewContent = strContent

        Dim lngPosition As Long
        ' If strWordToFind does not occur, both portions stay empty and the content is returned
        ' unchanged. The split point comes from the match position plus the word's length.
        lngPosition = InStr(strContent, strWordToFind)
        If lngPosition > 0 Then
            strPortion1 = Left(strContent, lngPosition + Len(strWordToFind))
            strPortion2 = Right(strContent, Len(strContent) - lngPosition - Len(strWordToFind))
        End If

        ' If either side of the split is empty, nothing is inserted, so the new string is never
        ' put at the very start or end.
        If strPortion1 = "" Or strPortion2 = "" Then
        Else
            strNewContent = strPortion1 & vbCrLf & strNewString & vbCrLf & strPortion2
        End If

        Err.Clear()
        AppendNewStringToContent = strNewContent
    End Function

    Public Sub TagMailWithAssignedTechnician(ouiEmail As Object, strUser As String, Optional blnSave As Boolean = False)

        On Error GoTo Err_Handler

        Dim ouupProperty As Microsoft.Office.Interop.Outlook.UserProperty
        On Error Resume Next
        ' A missing property either raises an error or returns Nothing, and Resume Next covers
        ' both cases. Resume Next then stays active for the rest of the sub, so later errors are
        ' skipped rather than sent to Err_Handler.
        ouupProperty = ouiEmail.UserProperties.Item(TECHNICIAN_FIELD)
        Err.Clear()

        If ouupProperty Is Nothing Then
            ouupProperty = ouiEmail.UserProperties.Add(TECHNICIAN_FIELD, Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
        End If

        Err.Clear()

        If ouupProperty Is Nothing Then
        Else
            ouupProperty.Value = strUser
            ' When blnSave is False, the caller must save the item, or the value exists only in
            ' memory.
            If blnSave Then
                On Error Resume Next
                ouiEmail.Save()
                Err.Clear()
            End If
        End If

        ouupProperty = Nothing
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "OutlookView.TagMailWithAssignedTechnician")
    End Sub


End Module
