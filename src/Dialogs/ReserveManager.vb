Namespace Dialogs
''' <summary>
''' MainForm_Load creates this class and calls Initialize; nothing else in the program uses it, and
''' nothing in the program gives Initialize a duty, so it does nothing.
''' </summary>
Friend Class ReserveManager

    Public Sub Initialize()
    End Sub

End Class
End Namespace
