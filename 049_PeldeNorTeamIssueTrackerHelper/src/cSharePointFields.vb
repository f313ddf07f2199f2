''' <summary>
''' The columns of a list that cSharePointConnection.GetListFields returns, keyed by internal name.
''' </summary>
Public Class cSharePointFields

    Public dicList As New Dictionary(Of String, cSharePointField)

    ''' <summary>
    ''' The internal name of the first column whose caption (or internal name) is strCaption and,
    ''' when given, of that type; "" when none.
    ''' </summary>
    Public Function GetSharePointFieldName(ByVal strCaption As String, Optional ByVal intType As Microsoft.SharePoint.Client.FieldType = Microsoft.SharePoint.Client.FieldType.Invalid) As String
        For Each f As cSharePointField In dicList.Values
            If f Is Nothing Then Continue For
            If intType <> Microsoft.SharePoint.Client.FieldType.Invalid AndAlso f.FieldType <> intType Then Continue For
            If f.Caption = strCaption Or f.Name = strCaption Then Return f.Name
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Adds to LB "[NEW LIST FIELD]", the captions of the columns of the SharePoint type fitting
    ''' the data type name, and a blank last item.
    ''' </summary>
    Public Sub ToListBox(ByRef LB As Object, ByVal strOutlookDataType As String)
        On Error GoTo L0
        If dicList.Count = 0 Then Exit Sub
        Dim intType As Microsoft.SharePoint.Client.FieldType = GetEquivalentSharePointDataType(strOutlookDataType)
        LB.Items.Add("[NEW LIST FIELD]")
        For Each f As cSharePointField In dicList.Values
            If f IsNot Nothing AndAlso f.FieldType = intType Then LB.Items.Add(f.Caption)
        Next
        LB.Items.Add(" ")
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "cSPFields.ToListBox", "")
    End Sub

End Class

''' <summary>One column of a list.</summary>
Public Class cSharePointField
    Public Name As String
    Public Caption As String
    Public bReadOnly As Boolean
    Public FieldType As Microsoft.SharePoint.Client.FieldType
    Public ColName As String
    Public Hidden As Boolean
    Public Sealed As Boolean
    Public IsSelected As Boolean
    Public Choices As New List(Of String)

    Public Sub FromSPField(ByVal objField As Microsoft.SharePoint.Client.Field)
        bReadOnly = objField.ReadOnlyField
        Caption = objField.Title
        FieldType = objField.FieldTypeKind
        ColName = objField.Id.ToString("B")
        Name = objField.InternalName
        Hidden = objField.Hidden
        Sealed = objField.Sealed
    End Sub
End Class
