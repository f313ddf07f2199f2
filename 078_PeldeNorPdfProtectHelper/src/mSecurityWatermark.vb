Public Module mSecurityWatermark

    Public Const CONST_SECURITY_TEMPLATE_EXTENSION As String = ".sprofile"

    ''' <summary>
    ''' Holds profile settings as read by LoadTemplateSecurity. As a structure it is copied on
    ''' assignment, and a new one has every flag False and both passwords Nothing.
    ''' </summary>
    Public Structure sPDFSecurity
        Public blnOpenPassword As Boolean
        Public strOpenPassword As String
        Public blnPermissionsPassword As Boolean
        Public strPermissionsPassword As String
        Public blnAllowPrinting As Boolean
        Public blnAllowChanges As Boolean
        Public blnAllowCopy As Boolean
        Public blnAllowAnnotation As Boolean
        Public blnAllowAssembly As Boolean
        Public blnAllowAccessibility As Boolean
        Public blnAllowFormFilling As Boolean
    End Structure

    ''' <summary>
    ''' Returns the documents folder plus "PeldeNor PDF Protect\Profiles\", ending in a backslash,
    ''' and creates both folders if they are absent. Returns Nothing when no documents path is
    ''' found.
    ''' </summary>
    Public Function GetTemplatesFolder() As String
        Dim TemplatesFolder As String = ""

        ' error handler
        On Error GoTo L1

        ' Get the user documents path
        On Error Resume Next
        TemplatesFolder = fNZ(My.Computer.FileSystem.SpecialDirectories.MyDocuments, VariantType.Char)
        If (TemplatesFolder = "") Then
            Exit Function
        End If

        ' Add the application data folder.
        TemplatesFolder = fncClearEndSlash(TemplatesFolder) & "\PeldeNor PDF Protect\"

        ' Ensure it exists
        Err.Clear()
        If (My.Computer.FileSystem.DirectoryExists(TemplatesFolder) = False) Then
            My.Computer.FileSystem.CreateDirectory(TemplatesFolder)
        End If

        ' Add the profiles folder
        TemplatesFolder = TemplatesFolder & "Profiles\"

        ' Ensure it exists
        If (My.Computer.FileSystem.DirectoryExists(TemplatesFolder) = False) Then
            My.Computer.FileSystem.CreateDirectory(TemplatesFolder)
        End If

        ' return the path
        Return fNZ(TemplatesFolder, VariantType.Char)

        ' exit function
        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGlobal.GetTemplatesFolder")
    End Function
End Module
