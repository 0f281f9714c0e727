Namespace AudioRecording
    Friend Class ErrorNotifier
        ''' --- Property --------------------------------------------------------------------------------

        Public Event ErrorRaised As ErrorHandler

#Region "デリゲート"

        ''' <summary>
        ''' Handlers receive the exception itself, not just its message.
        ''' </summary>
        Public Delegate Sub ErrorHandler(ByVal objException As System.Exception)

#End Region

        ''' --- Public ----------------------------------------------------------------------------------

        Public Enum ErrorLevel As Short
            ''' <summary>
            ''' The sign carries the outcome: negative failed, zero none, positive succeeded.
            ''' </summary>
            Failed = -1
            None = 0
            Succeeded = 1
        End Enum

    End Class
End Namespace
