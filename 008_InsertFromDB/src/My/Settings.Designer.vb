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
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormTop() As Long
            Get
                Return CType(Me("FormTop"),Long)
            End Get
            Set
                Me("FormTop") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormLeft() As Long
            Get
                Return CType(Me("FormLeft"),Long)
            End Get
            Set
                Me("FormLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormWidth() As Long
            Get
                Return CType(Me("FormWidth"),Long)
            End Get
            Set
                Me("FormWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormHeight() As Long
            Get
                Return CType(Me("FormHeight"),Long)
            End Get
            Set
                Me("FormHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Ikainis_RelativeLeft() As Long
            Get
                Return CType(Me("Ikainis_RelativeLeft"),Long)
            End Get
            Set
                Me("Ikainis_RelativeLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Ikainis_RelativeTop() As Long
            Get
                Return CType(Me("Ikainis_RelativeTop"),Long)
            End Get
            Set
                Me("Ikainis_RelativeTop") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("570")>  _
        Public Property Ikainis_width() As Long
            Get
                Return CType(Me("Ikainis_width"),Long)
            End Get
            Set
                Me("Ikainis_width") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property Ikainis_height() As Long
            Get
                Return CType(Me("Ikainis_height"),Long)
            End Get
            Set
                Me("Ikainis_height") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Koeficientai_RelativeLeft() As Long
            Get
                Return CType(Me("Koeficientai_RelativeLeft"),Long)
            End Get
            Set
                Me("Koeficientai_RelativeLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Koeficientai_RelativeTop() As Long
            Get
                Return CType(Me("Koeficientai_RelativeTop"),Long)
            End Get
            Set
                Me("Koeficientai_RelativeTop") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("570")>  _
        Public Property Koeficientai_width() As Long
            Get
                Return CType(Me("Koeficientai_width"),Long)
            End Get
            Set
                Me("Koeficientai_width") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("196")>  _
        Public Property Koeficientai_height() As Long
            Get
                Return CType(Me("Koeficientai_height"),Long)
            End Get
            Set
                Me("Koeficientai_height") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property DarbuSudetis_RelativeLeft() As Long
            Get
                Return CType(Me("DarbuSudetis_RelativeLeft"),Long)
            End Get
            Set
                Me("DarbuSudetis_RelativeLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property DarbuSudetis_RelativeTop() As Long
            Get
                Return CType(Me("DarbuSudetis_RelativeTop"),Long)
            End Get
            Set
                Me("DarbuSudetis_RelativeTop") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property DarbuSudetis_width() As Long
            Get
                Return CType(Me("DarbuSudetis_width"),Long)
            End Get
            Set
                Me("DarbuSudetis_width") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("196")>  _
        Public Property DarbuSudetis_height() As Long
            Get
                Return CType(Me("DarbuSudetis_height"),Long)
            End Get
            Set
                Me("DarbuSudetis_height") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1010")>  _
        Public Property Resursai_RelativeLeft() As Long
            Get
                Return CType(Me("Resursai_RelativeLeft"),Long)
            End Get
            Set
                Me("Resursai_RelativeLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Resursai_RelativeTop() As Long
            Get
                Return CType(Me("Resursai_RelativeTop"),Long)
            End Get
            Set
                Me("Resursai_RelativeTop") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ActiveTab() As Integer
            Get
                Return CType(Me("ActiveTab"),Integer)
            End Get
            Set
                Me("ActiveTab") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Ikainis_state() As Boolean
            Get
                Return CType(Me("Ikainis_state"),Boolean)
            End Get
            Set
                Me("Ikainis_state") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Koeficientai_state() As Boolean
            Get
                Return CType(Me("Koeficientai_state"),Boolean)
            End Get
            Set
                Me("Koeficientai_state") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DarbuSudetis_state() As Boolean
            Get
                Return CType(Me("DarbuSudetis_state"),Boolean)
            End Get
            Set
                Me("DarbuSudetis_state") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Resursai_state() As Boolean
            Get
                Return CType(Me("Resursai_state"),Boolean)
            End Get
            Set
                Me("Resursai_state") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Resursai_RelativeLock() As Boolean
            Get
                Return CType(Me("Resursai_RelativeLock"),Boolean)
            End Get
            Set
                Me("Resursai_RelativeLock") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property GreitasisIvedimas_RodytiSarase() As Boolean
            Get
                Return CType(Me("GreitasisIvedimas_RodytiSarase"),Boolean)
            End Get
            Set
                Me("GreitasisIvedimas_RodytiSarase") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Resursai_KainaSarase() As Boolean
            Get
                Return CType(Me("Resursai_KainaSarase"),Boolean)
            End Get
            Set
                Me("Resursai_KainaSarase") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Paieska_VisiZodziai() As Boolean
            Get
                Return CType(Me("Paieska_VisiZodziai"),Boolean)
            End Get
            Set
                Me("Paieska_VisiZodziai") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Paieska_BetKuris() As Boolean
            Get
                Return CType(Me("Paieska_BetKuris"),Boolean)
            End Get
            Set
                Me("Paieska_BetKuris") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Paieska_VisiZodziai_RES() As Boolean
            Get
                Return CType(Me("Paieska_VisiZodziai_RES"),Boolean)
            End Get
            Set
                Me("Paieska_VisiZodziai_RES") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Paieska_BetKuris_RES() As Boolean
            Get
                Return CType(Me("Paieska_BetKuris_RES"),Boolean)
            End Get
            Set
                Me("Paieska_BetKuris_RES") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AutoS9S10() As Boolean
            Get
                Return CType(Me("AutoS9S10"),Boolean)
            End Get
            Set
                Me("AutoS9S10") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property PilnasTurinys() As Integer
            Get
                Return CType(Me("PilnasTurinys"),Integer)
            End Get
            Set
                Me("PilnasTurinys") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property SearchFilter_state() As Integer
            Get
                Return CType(Me("SearchFilter_state"),Integer)
            End Get
            Set
                Me("SearchFilter_state") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Pagrindiniai_resursai_state() As Integer
            Get
                Return CType(Me("Pagrindiniai_resursai_state"),Integer)
            End Get
            Set
                Me("Pagrindiniai_resursai_state") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LastSearchText() As String
            Get
                Return CType(Me("LastSearchText"),String)
            End Get
            Set
                Me("LastSearchText") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LastIkainisGreituoju() As String
            Get
                Return CType(Me("LastIkainisGreituoju"),String)
            End Get
            Set
                Me("LastIkainisGreituoju") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.InsertFromDB.My.MySettings
            Get
                Return Global.InsertFromDB.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
