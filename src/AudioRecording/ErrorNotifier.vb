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

        ''' <summary>
        ''' Trims the text and replaces each character a Windows file name can't hold, and each
        ''' comma (reserve.csv is written without quotes), with '_'.
        ''' </summary>
        Public Function strGetShaped(ByVal strText As String) As String
            Dim strResult As String = Trim(strText)
            For Each chrBad As Char In "\/:*?""<>|,"
                strResult = strResult.Replace(chrBad, "_"c)
            Next
            Return strResult
        End Function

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
