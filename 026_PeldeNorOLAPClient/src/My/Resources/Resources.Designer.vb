Namespace My.Resources

    <System.CodeDom.Compiler.GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),
     System.Diagnostics.DebuggerNonUserCode(),
     HideModuleName()>
    Friend Module Resources

        Private resourceMan As System.Resources.ResourceManager

        Private resourceCulture As System.Globalization.CultureInfo

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As System.Resources.ResourceManager = New System.Resources.ResourceManager("PeldeNor.OLAP.Client.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
    End Module
End Namespace
