Imports PeldeNor.PelviVanHelper

''' <summary>
''' The Outlook-side helpers the add-in calls as mOutlookCode (found in no part): the KB fields of
''' an item (its UserProperties), folders by path, the selected item, and the post editor. The
''' library's own pieces (073) are handed on to where they do the work.
''' </summary>
Public Module mOutlookCode

    ''' <summary>Outlook's MAPI namespace, set when the add-in starts.</summary>
    Public ounCurrNameSpace As Outlook.NameSpace

    Public Function OutlookVersion2(ByVal ouaTemp As Object) As Integer
        Return PeldeNor.PelviVanHelper.mOutlookCode.OutlookVersion2(ouaTemp)
    End Function

    ''' <summary>
    ''' The value of a user field in an item's UserProperties; strDefault where it is absent.
    ''' </summary>
    Public Function funcGetUserDefinedFieldValue(ByVal objFields As Object, ByVal strFieldName As String, Optional ByVal intDataType As VariantType = VariantType.String, Optional ByVal strDefault As Object = "") As Object
10:     On Error GoTo L0
20:     Dim objProp As Object = objFields.Find(strFieldName)
30:     If objProp Is Nothing Then Return strDefault
40:     Return fnz(objProp.Value, intDataType)
L0:
50:     Return strDefault
    End Function

    ''' <summary>
    ''' Sets a user field in an item's UserProperties, adding it (as text, number, date or yes/no
    ''' by intDataType) where absent.
    ''' </summary>
    Public Sub subSetUserDefinedFieldValue(ByRef objFields As Object, ByVal strPropName As String, ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.String, Optional ByVal blnIgnoreErrors As Boolean = False, Optional ByVal blnAddToFolderFields As Boolean = False)
10:     On Error GoTo L0
20:     Dim objProp As Object = objFields.Find(strPropName)
30:     If objProp Is Nothing Then
40:         Dim intType As Outlook.OlUserPropertyType = Outlook.OlUserPropertyType.olText
50:         Select Case intDataType
                Case VariantType.Integer, VariantType.Long, VariantType.Double : intType = Outlook.OlUserPropertyType.olNumber
                Case VariantType.Date : intType = Outlook.OlUserPropertyType.olDateTime
                Case VariantType.Boolean : intType = Outlook.OlUserPropertyType.olYesNo
            End Select
60:         objProp = objFields.Add(strPropName, intType, blnAddToFolderFields)
70:     End If
80:     objProp.Value = varValue
90:     Exit Sub
L0:
100:    If Not blnIgnoreErrors Then Call subGlobalErrorHandler(Err, Erl, "OutlookCode.subSetUserDefinedFieldValue", strPropName)
    End Sub

    ''' <summary>
    ''' The Outlook folder at a path such as "\\Mailbox\Team KB" (as FolderPath gives it), walked
    ''' from the stores down; Nothing where a part of the path is not found.
    ''' </summary>
    Public Function funcFolderFromPath(ByVal strPath As String, Optional ByVal blnReportError As Boolean = False) As Outlook.MAPIFolder
10:     On Error GoTo L0
20:     Dim arrParts() As String = Split(Trim(strPath).TrimStart("\"c), "\")
30:     Dim objFolders As Outlook.Folders = ounCurrNameSpace.Folders
40:     Dim oufFolder As Outlook.MAPIFolder = Nothing
50:     For Each strPart As String In arrParts
60:         If strPart = "" Then Continue For
70:         oufFolder = Nothing
80:         For Each f As Outlook.MAPIFolder In objFolders
90:             If String.Equals(f.Name, strPart, StringComparison.OrdinalIgnoreCase) Then oufFolder = f : Exit For
100:        Next
110:        If oufFolder Is Nothing Then Return Nothing
120:        objFolders = oufFolder.Folders
130:    Next
140:    Return oufFolder
L0:
150:    If blnReportError Then Call subGlobalErrorHandler(Err, Erl, "OutlookCode.funcFolderFromPath", strPath)
160:    Return Nothing
    End Function

    ''' <summary>
    ''' The item selected in the active explorer (the first of a selection), or the item of the
    ''' active inspector.
    ''' </summary>
    Public Function GetSelectedOutlookItem(ByVal blnExplorer As Boolean, Optional ByVal blnAllowMultiple As Boolean = False) As Object
10:     On Error GoTo L0
20:     If blnExplorer Then
30:         Dim objSel As Object = oua.ActiveExplorer.Selection
40:         If objSel Is Nothing OrElse objSel.Count = 0 Then Return Nothing
50:         Return objSel.Item(1)
60:     End If
70:     Return oua.ActiveInspector.CurrentItem
L0:
80:     Return Nothing
    End Function

    ''' <summary>
    ''' Shows a form modally over Outlook.
    ''' </summary>
    Public Sub ShowFormModal(ByVal frm As Form)
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens a KB post of the inspector for editing: the inspector is shown and brought to the front.
    ''' </summary>
    Public Sub EditPostItem(ByVal objInspector As Object)
        On Error Resume Next
        If objInspector Is Nothing Then Exit Sub
        objInspector.Display()
        Err.Clear()
    End Sub

End Module
