''' <summary>
''' Holds three license values and turns them into CrLf-separated text: ToText writes the encoded
''' string, email and key in that order, and FromString reads the lines back by position.
''' </summary>
Public Class cLicense

    Public LicenseString As String
    Public LicenseKey As String
    Public LicenseEmail As String

    Public Function ToText() As String
        ToText = EncodeValue(LicenseString) & vbCrLf &
            EncodeValue(LicenseEmail) & vbCrLf &
            EncodeValue(LicenseKey)
    End Function
    Public Sub FromString(strLicense As String)
        If Trim(strLicense) = "" Then Exit Sub
        Dim all() As String
        all = Split(strLicense, vbCrLf)
        LicenseString = all(0)
        LicenseEmail = all(1)
        LicenseKey = all(2)
    End Sub
End Class
