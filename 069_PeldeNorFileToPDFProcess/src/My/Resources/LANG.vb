'------------------------------------------------------------------------------
' My.Resources.LANG: the program's embedded language file DEO2. It did not come with the source:
' it is read from the assembly's resources when it is there, and is empty otherwise.
'------------------------------------------------------------------------------
Namespace My.Resources
    Friend NotInheritable Class LANG
        Private Sub New()
        End Sub

        Friend Shared ReadOnly Property DEO2() As String
            Get
                Try
                    Dim rm As New Global.System.Resources.ResourceManager("PeldeNor.FileToPDFProcess.LANG", GetType(LANG).Assembly)
                    Return If(rm.GetString("DEO2"), "")
                Catch ex As Global.System.Resources.MissingManifestResourceException
                    Return ""
                End Try
            End Get
        End Property
    End Class
End Namespace
