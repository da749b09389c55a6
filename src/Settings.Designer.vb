Namespace My
<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"),  _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
    
    Public Shared ReadOnly Property [Default]() As MySettings
        Get
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
    Public Property SuggestTZ() As Boolean
        Get
            Return CType(Me("SuggestTZ"),Boolean)
        End Get
        Set
            Me("SuggestTZ") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property SuggestTZReading() As Boolean
        Get
            Return CType(Me("SuggestTZReading"),Boolean)
        End Get
        Set
            Me("SuggestTZReading") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
    Public Property webServiceTimeOut() As Decimal
        Get
            Return CType(Me("webServiceTimeOut"),Decimal)
        End Get
        Set
            Me("webServiceTimeOut") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("PaleTurquoise")>  _
    Public Property workHoursBackgroundColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("workHoursBackgroundColor"),Global.System.Drawing.Color)
        End Get
        Set
            Me("workHoursBackgroundColor") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
    Public Property workHoursFontColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("workHoursFontColor"),Global.System.Drawing.Color)
        End Get
        Set
            Me("workHoursFontColor") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0, 192")>  _
    Public Property noonBackgroundColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("noonBackgroundColor"),Global.System.Drawing.Color)
        End Get
        Set
            Me("noonBackgroundColor") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Red")>  _
    Public Property noonFontColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("noonFontColor"),Global.System.Drawing.Color)
        End Get
        Set
            Me("noonFontColor") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Red")>  _
    Public Property selectedRowFontColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("selectedRowFontColor"),Global.System.Drawing.Color)
        End Get
        Set
            Me("selectedRowFontColor") = value
        End Set
    End Property
End Class

    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.ShowInternationalTimes.My.MySettings
            Get
                Return Global.ShowInternationalTimes.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
