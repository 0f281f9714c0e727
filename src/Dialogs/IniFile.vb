Namespace Dialogs
''' <summary>
''' INIファイルの読み書き (IniFileNative の宣言を使う)
''' </summary>
Friend Class IniFile
    Implements IDisposable

    Private Const BUFFER_SIZE As Integer = 1024

    ''' <summary>The value of the key, or an empty string when the key is missing.</summary>
    Public Function GetIniFileString(ByVal strFile As String, ByVal strSection As String, ByVal strKey As String) As String
        Dim strBuffer As New String(ChrW(0), BUFFER_SIZE)
        AudioRecording.IniFileNative.GetPrivateProfileString(strSection, strKey, String.Empty, strBuffer, BUFFER_SIZE, strFile)
        Return strBuffer.Split(ChrW(0))(0)
    End Function

    Public Function SetIniFileString(ByVal strFile As String, ByVal strSection As String, ByVal strKey As String, ByVal strValue As String) As Boolean
        Return AudioRecording.IniFileNative.WritePrivateProfileString(strSection, strKey, strValue, strFile) <> 0
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
End Namespace
