Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Lists.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property sUzsakovas() As String
            Get
                Return ResourceManager.GetString("sUzsakovas", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sRangovas() As String
            Get
                Return ResourceManager.GetString("sRangovas", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sSutartis() As String
            Get
                Return ResourceManager.GetString("sSutartis", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sVadovas() As String
            Get
                Return ResourceManager.GetString("sVadovas", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sPastabos() As String
            Get
                Return ResourceManager.GetString("sPastabos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sSkyrius() As String
            Get
                Return ResourceManager.GetString("sSkyrius", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sSudarytojas() As String
            Get
                Return ResourceManager.GetString("sSudarytojas", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
