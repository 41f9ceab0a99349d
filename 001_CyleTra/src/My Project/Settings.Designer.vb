Option Strict On
Option Explicit On

' The project's own settings class (My Project settings). No property of it is read.
<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
Partial Friend NotInheritable Class Settings
  Inherits Global.System.Configuration.ApplicationSettingsBase

  Private Shared defaultInstance As Settings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings()), Settings)

  Public Shared ReadOnly Property [Default]() As Settings
    Get
      Return defaultInstance
    End Get
  End Property
End Class
