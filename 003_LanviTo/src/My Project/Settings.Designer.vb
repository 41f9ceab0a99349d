Option Strict On
Option Explicit On

' The project's own settings class (My Project settings): My.Settings.AutoInc (QBCommonBoth.vb).
Namespace My

  <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
  Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

    Public Shared ReadOnly Property [Default]() As MySettings
      Get
        Return defaultInstance
      End Get
    End Property

    ''' <summary>
    ''' When a customer add fails because the name is in use, retry once with "-C" added to the
    ''' name. Off unless the application config sets it.
    ''' </summary>
    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public ReadOnly Property AutoInc() As Boolean
      Get
        Return CType(Me("AutoInc"), Boolean)
      End Get
    End Property
  End Class

  <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
   Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
  Friend Module MySettingsProperty

    <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
    Friend ReadOnly Property Settings() As Global.LanviTo.My.MySettings
      Get
        Return Global.LanviTo.My.MySettings.Default
      End Get
    End Property
  End Module
End Namespace
