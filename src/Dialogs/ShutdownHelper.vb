' Powers the machine off: ShutdownSystem first enables SeShutdownPrivilege on the current process
' token, then calls ExitWindowsEx with Force and PowerOff. The privilege step must come first,
' because ExitWindowsEx needs that privilege enabled to shut down. Failures in that step surface
' as Win32Exception and are rethrown to the caller.
Namespace Dialogs
#Region "クラス定義"
''' <summary>
''' シャットダウン処理
''' </summary>
''' <remarks></remarks>
Partial Module ShutdownHelper

    ''' <summary>
    ''' The values are ExitWindowsEx option bits, meant to be combined with Or.
    ''' </summary>
    Enum ShutdownFlags
        LogOff = 0
        Shutdown = 1
        Reboot = 2
        Force = 4
        PowerOff = 8
        ForceIfHung = 16
        QuickResolve = 32
    End Enum

    ''' <summary>
    ''' Pack 1 places Luid right after the 4-byte count with no alignment padding, matching the
    ''' native privilege list with one entry.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)>
    Private Structure TokenPrivileges
        Public PrivilegeCount As Int32
        Public Luid As Long
        Public Attributes As Int32
    End Structure

    '========== API関数宣言 ==========
    Private Declare Function OpenProcessToken Lib "advapi32.dll" _
                           (ByVal ProcessHandle As IntPtr, _
                            ByVal DesiredAccess As Int32, _
                            ByRef TokenHandle As IntPtr) As Boolean

    Private Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean

    Private Declare Auto Function LookupPrivilegeValue Lib "advapi32.dll" _
                          (ByVal lpSystemName As String, _
                           ByVal lpName As String, _
                           ByRef lpLuid As Long) As Boolean

    Private Declare Function AdjustTokenPrivileges Lib "advapi32.dll" _
         (ByVal TokenHandle As IntPtr, _
          ByVal DisableAllPrivileges As Boolean, _
          ByRef NewState As TokenPrivileges, _
          ByVal BufferLength As Int32, _
          ByVal PreviousState As IntPtr, _
          ByVal ReturnLength As IntPtr) As Boolean

    Private Declare Function GetCurrentProcess Lib "kernel32.dll" Alias "GetCurrentProcess" () As IntPtr

    Public Declare Function ExitWindowsEx Lib "user32.dll" (ByVal dwOptions As ShutdownFlags, ByVal dwReserved As Int32) As Boolean

    ''' <summary>
    ''' シャットダウン処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShutdownSystem()

        Try
            EnableShutdownPrivilege()

            ExitWindowsEx(ShutdownFlags.Force Or ShutdownFlags.PowerOff, 0)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' プロセスのシャットダウン特権を有効にする
    ''' </summary>
    Private Sub EnableShutdownPrivilege()
        Const TOKEN_ADJUST_PRIVILEGES As Int32 = &H20
        Const TOKEN_QUERY As Int32 = &H8
        Const SE_PRIVILEGE_ENABLED As Int32 = &H2
        Const SE_SHUTDOWN_NAME As String = "SeShutdownPrivilege"

        Dim hToken As IntPtr = IntPtr.Zero
        ' The token is opened before the Try, so a failed open leaves no handle to close.
        ' Win32Exception() reads the last Win32 error, which Declare statements keep.
        If Not OpenProcessToken(GetCurrentProcess(), TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, hToken) Then
            Throw New System.ComponentModel.Win32Exception()
        End If
        Try
            Dim tp As TokenPrivileges
            tp.PrivilegeCount = 1
            tp.Attributes = SE_PRIVILEGE_ENABLED
            ' The privilege has to be turned from its name into a LUID before it can be enabled.
            If Not LookupPrivilegeValue(String.Empty, SE_SHUTDOWN_NAME, tp.Luid) Then
                Throw New System.ComponentModel.Win32Exception()
            End If
            ' A zero length and null pointers mean the previous privilege state is not returned.
            If Not AdjustTokenPrivileges(hToken, False, tp, 0, IntPtr.Zero, IntPtr.Zero) Then
                Throw New System.ComponentModel.Win32Exception()
            End If
        Finally
            ' This runs on success and on every throw above, so the token handle is released once
            ' it has been opened.
            CloseHandle(hToken)
        End Try
    End Sub

End Module
#End Region
End Namespace
