' Declares ANSI kernel32 entry points for writing and reading keys of a private profile (INI) file
' and for getting a file's short path. For the reads, the caller passes a preallocated string with
' its length in nSize or cchBuffer, and the call returns the number of characters copied.
Imports System.Runtime.InteropServices

Namespace AudioRecording
    Friend NotInheritable Class IniFileNative

        Friend Declare Function WritePrivateProfileString Lib "kernel32.dll" _
                Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, _
                        ByVal lpKeyName As String, ByVal lpString As String, _
                        ByVal lpFileName As String) As Integer
        Friend Declare Function GetPrivateProfileString Lib "kernel32.dll" _
                Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, _
                        ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, _
                        ByVal nSize As Integer, ByVal lpFileName As String) As Integer


        Friend Declare Function GetShortPathName Lib "kernel32" _
                Alias "GetShortPathNameA" (ByVal lpszLongPath As String, _
                        ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer

        ''' <summary>
        ''' With only this private constructor, the class cannot be created and is used only through
        ''' its shared declarations.
        ''' </summary>
        Private Sub New()

        End Sub
    End Class
End Namespace
