''' <summary>
''' One installed licence. ToText writes and FromText reads its fields in this order: display name,
''' XML, serial number.
''' </summary>
Public Class cLicenseType

    Public strDisplayName As String
    Public strFullXML As String
    Public strSerialNumber As String

End Class

''' <summary>
''' Ordered licence list that can be stored as a single delimited string.
''' </summary>
Public Class listLicense
    Private mItems As List(Of cLicenseType)

    ''' <summary>
    ''' An index outside the list returns Nothing instead of raising an error.
    ''' </summary>
    Public ReadOnly Property Item(ByVal index As Integer) As cLicenseType
        Get
            ' 10:
            On Error GoTo L0
            ' 20:
            Return mItems(index)
            L0:
            ' 30:

            ' 60:
            Return Nothing
        End Get
    End Property

    Public Sub Clear()
        ' 10:
        On Error GoTo L0
        ' 20:
        mItems.Clear()
        L0:
        ' 30:

    End Sub

    ' below command will export the list object as string then they can either store it in registry or a file as preference.
    Public Function ToText() As String
        ' 10:
        On Error GoTo L0
        ' 20:
        Dim i As Integer
        ' Each item becomes name<FIELDS>encrypted XML<FIELDS>serial<ITEM>, so two licences give
        ' two <ITEM> terminators. An empty list gives "".
        Dim strReturnString$ = ""
        Dim objItem As cLicenseType
        ' 30:
        For i = 0 To mItems.Count - 1
            ' 40:
            objItem = Me.Item(i)
            ' 50:
            strReturnString = strReturnString & objItem.strDisplayName & "<FIELDS>" & mEncrypt.fncEncrypt(objItem.strFullXML) & "<FIELDS>" & objItem.strSerialNumber & "<ITEM>"
            ' 60:

        Next i
        ' 70:
        Return strReturnString
        ' Any error while building the string returns "" rather than a partial result.
        L0:
        ' 80:

        ' 110:
        Return ""
    End Function

    ' below command will import the list object from string then they can either store it in registry or a file as preference.
    Public Sub FromText(ByVal strImportString As String)
        ' settings should be loaded in the following sequence.  Cannot randomly load.
        ' 10:
        On Error GoTo L0
        ' 20:

        ' 30:
        If strImportString = "" Then Exit Sub
        ' 35: below fields is stored in the registry hence lets save space (since Registry storage is ristricted at 256 bytes. Hence reducing what field we are saving.
        ' 37: if you add anyfield here you need to add it at below list of object creation step
        ' 40:
        Dim strArr() As String = Split(strImportString, "<ITEM>")
        Dim strFields() As String
        For i = 0 To strArr.Count - 1
            ' The trailing <ITEM> leaves an empty last piece, so the loop stops there. An empty
            ' piece in the middle stops it early too.
            If strArr(i) = "" Then Exit For
            ' A piece with fewer than three fields jumps to L0. Licences added before it stay and
            ' the rest are skipped.
            strFields = Split(strArr(i), "<FIELDS>")
            Dim objLicense As cLicenseType
            objLicense = New cLicenseType
            objLicense.strDisplayName = strFields(0)
            objLicense.strFullXML = strFields(1)
            objLicense.strSerialNumber = strFields(2)
            mItems.Add(objLicense)
        Next
        ' 50:
        Exit Sub
        L0:
        ' 60:

    End Sub

    Public Sub New()
        On Error GoTo L0
        mItems = New List(Of cLicenseType)
        Exit Sub
L0:
        Return
    End Sub

End Class
