'------------------------------------------------------------------------------
' The library's resources (My.Resources). DEO, the embedded language file, did not come with the
' source: it is read from the assembly's resources when it is there, and is empty otherwise.
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PeldeNor.FileToPDFHelper.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        ''' <summary>The language file (absent from the source: empty then).</summary>
        Friend ReadOnly Property DEO() As String
            Get
                Try
                    Return If(ResourceManager.GetString("DEO", resourceCulture), "")
                Catch ex As Global.System.Resources.MissingManifestResourceException
                    Return ""
                End Try
            End Get
        End Property
    End Module
End Namespace
