' Provides one shared application settings object: the instance is created once, wrapped by
' SettingsBase.Synchronized so property access from several threads is serialized, and Instance
' returns that same wrapped object to every caller.
Imports System.Configuration

Namespace AppConfig
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    <System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.8.1.0")>
    Friend NotInheritable Class AppSettings
        Inherits System.Configuration.ApplicationSettingsBase

        Private Shared mobjInstance As AppSettings = CType(System.Configuration.SettingsBase.Synchronized(New AppSettings()), AppSettings)

        Public Shared ReadOnly Property Instance() As AppSettings
            Get
                Return mobjInstance
            End Get
        End Property
    End Class
End Namespace
