Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Visos palaikomos bylos|*.xls;*.xlsx;*.smt;*.dbf;*.txt|Sąmata (*.xls)|*.xls|Sąmata 2004 (*.smt)|*.smt|Sistela (*.dbf)|*.dbf|Astera (*.xls;*.xlsx)|*.xls;*.xlsx|ProSama (*.smt)|*.smt|Universalus (*.txt)|*.txt")>  _
        Public ReadOnly Property FilterImport() As String
            Get
                Return CType(Me("FilterImport"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Sąmata (*.xls)|*.xls|Sąmata 2004 (*.smt)|*.smt|Sistela (*.dbf)|*.dbf|Astera (*.xls)|*.xls|ProSama (*.smt)|*.smt|Unifikuotas sąmatų formatas (*.usf)|*.usf|-|*.*|Excel (*.xls)|*.xls|Excel 2007 (*.xlsx)|*.xlsx|MS Project (*.mpp)|*.mpp|PDF (*.pdf)|*.pdf|Tekstas (*.txt)|*.txt")>  _
        Public ReadOnly Property FilterExport() As String
            Get
                Return CType(Me("FilterExport"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Kompleksas 2004 (kdata.ini)|kdata.ini|Kompleksas (properties.dat)|properties.dat|Sistela (*.dbf)|*.dbf|Sąmata 2004 (*.smt)|*.smt|Astera (*.xls;*.xlsx)|*.xls;*.xlsx")>  _
        Public ReadOnly Property FilterImportKompleksas() As String
            Get
                Return CType(Me("FilterImportKompleksas"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Objektas 2004 (odata.ini)|odata.ini|Objektas (properties.dat)|properties.dat|Sistela (*.dbf)|*.dbf")>  _
        Public ReadOnly Property FilterImportObjektas() As String
            Get
                Return CType(Me("FilterImportObjektas"),String)
            End Get
        End Property
        
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.ExportImport.My.MySettings
            Get
                Return Global.ExportImport.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
