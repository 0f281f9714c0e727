Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.8.1.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class UserSettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As UserSettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New UserSettings()),UserSettings)
        
        Public Shared ReadOnly Property Instance() As UserSettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace
