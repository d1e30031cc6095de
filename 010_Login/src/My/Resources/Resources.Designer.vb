Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Login.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property PagalbaInternetu() As String
            Get
                Return ResourceManager.GetString("PagalbaInternetu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VartotojuSarasas() As String
            Get
                Return ResourceManager.GetString("VartotojuSarasas", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Licencija() As String
            Get
                Return ResourceManager.GetString("Licencija", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KlaidaPaleidziantVartotojoSarasus2() As String
            Get
                Return ResourceManager.GetString("KlaidaPaleidziantVartotojoSarasus2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KlaidaPaleidžiantPagalbosInternetuModulį() As String
            Get
                Return ResourceManager.GetString("KlaidaPaleidžiantPagalbosInternetuModulį", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Demesio() As String
            Get
                Return ResourceManager.GetString("Demesio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NerastasLicencijosFailas() As String
            Get
                Return ResourceManager.GetString("NerastasLicencijosFailas", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
