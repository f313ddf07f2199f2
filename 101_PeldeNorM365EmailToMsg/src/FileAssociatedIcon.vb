''' <summary>Sizes of the icon asked for: the shell's flag bits for small and large icons.</summary>
Public Enum ShellIconSize As UInteger
    SmallIcon = &H101
    LargeIcon = &H100
End Enum

''' <summary>
''' The icon the system associates with a file extension, taken from an empty temporary file of
''' that extension (so no file of the user is touched).
''' </summary>
Public NotInheritable Class FileAssociatedIcon

    Private Sub New()
    End Sub

    ''' <summary>The icon for ".pdf" and the like, scaled to 16 (small) or 32 (large) pixels.</summary>
    Public Shared Function GetIconForExtension(ByVal strExtension As String, ByVal enSize As ShellIconSize) As Icon
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "PeldeNor.M365.icon" & strExtension)
        If Not File.Exists(strFile) Then File.WriteAllBytes(strFile, New Byte() {})
        Using objIcon As Icon = Icon.ExtractAssociatedIcon(strFile)
            Dim intSize As Integer = IIf(enSize = ShellIconSize.SmallIcon, 16, 32)
            Return New Icon(objIcon, intSize, intSize)
        End Using
    End Function
End Class
