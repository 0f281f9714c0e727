Imports System.Net
Imports System.Net.Sockets

Namespace Dialogs
''' <summary>
''' インターネット日時合わせ: タイムサーバに SNTP で日時を問い合わせ、パソコンの日時を合わせる
''' </summary>
Friend Class NtpSyncForm
    Inherits System.Windows.Forms.Form

    Private Const NTP_PORT As Integer = 123
    Private Const NTP_PACKET_SIZE As Integer = 48
    Private Const NTP_TIMEOUT As Integer = 3000                 'ミリ秒
    ''' <summary>
    ''' &amp;H23 is binary 00 100 011, so the first byte carries leap indicator 0 in the top two
    ''' bits, version 4 in the next three and mode 3 in the low three.
    ''' </summary>
    Private Const NTP_CLIENT_REQUEST As Integer = &H23          'LI 0, バージョン 4, モード 3 (クライアント)
    ''' <summary>
    ''' These are byte offsets into the 48-byte packet: 32 is the server's receive timestamp and 40
    ''' is its transmit timestamp. The request reuses offset 40 for the client's own send time.
    ''' </summary>
    Private Const NTP_RECEIVE_TIME As Integer = 32
    Private Const NTP_TRANSMIT_TIME As Integer = 40
    ''' <summary>
    ''' NTP timestamps count seconds from 1900-01-01 UTC. NtpNow measures from this same instant, so
    ''' local and server values can be subtracted directly.
    ''' </summary>
    Private Shared ReadOnly NtpEpoch As New Date(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc)

    Private Const MSG_SERVER_TIME As String = "サーバの日時: "
    Private Const MSG_OFFSET As String = "パソコンの時計のずれ: "
    Private Const MSG_SECOND As String = " 秒"
    Private Const MSG_SET As String = "パソコンの日時を合わせました"
    Private Const MSG_NOT_SET As String = "パソコンの日時を設定できませんでした"
    Private Const MSG_UNKNOWN_SERVER As String = "タイムサーバが見つかりません: "
    Private Const MSG_NO_ANSWER As String = "タイムサーバから応答がありません: "

    ''' <summary>
    ''' The field order and 16-bit widths match the Win32 SYSTEMTIME layout. The declaration below
    ''' passes the structure by reference, which hands the native call a pointer to these eight
    ''' fields.
    ''' </summary>
    Private Structure SystemTime
        Public Year As Short
        Public Month As Short
        Public DayOfWeek As Short
        Public Day As Short
        Public Hour As Short
        Public Minute As Short
        Public Second As Short
        Public Milliseconds As Short
    End Structure

    ''' <summary>
    ''' SetLocalTime takes local time, not UTC. That is why the click handler builds the structure
    ''' from Now rather than UtcNow. A False result is shown as MSG_NOT_SET and nothing is retried.
    ''' </summary>
    Private Declare Function SetLocalTime Lib "kernel32.dll" (ByRef lpSystemTime As SystemTime) As Boolean

    Friend WithEvents ServerBox As New TextBox With {.Location = New Point(100, 12), .Size = New Size(220, 19)}
    Friend WithEvents SyncButton As New Button With {.Location = New Point(12, 44), .Size = New Size(150, 26), .Text = "日時を合わせる"}
    Friend WithEvents ResultLabel As New Label With {.Location = New Point(12, 80), .Size = New Size(308, 60)}
    Friend WithEvents CloseButton As New Button With {.Location = New Point(230, 146), .Size = New Size(90, 26), .Text = "閉じる", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "インターネット日時合わせ"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(332, 184)
        Me.Controls.Add(New Label With {.Location = New Point(12, 15), .AutoSize = True, .Text = "タイムサーバ"})
        Me.Controls.AddRange(New Control() {ServerBox, SyncButton, ResultLabel, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    Private Sub SyncButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SyncButton.Click
        Dim strServer As String = Trim(ServerBox.Text)
        Try
            Dim objAddress As IPAddress
            Try
                ' First with a predicate throws when the name resolves only to non-IPv4 addresses.
                ' The Catch therefore reports that case the same way as a name that cannot be
                ' resolved.
                objAddress = Dns.GetHostAddresses(strServer).First(Function(a) a.AddressFamily = AddressFamily.InterNetwork)
            Catch ex As Exception
                ResultLabel.Text = MSG_UNKNOWN_SERVER & strServer
                Exit Sub
            End Try

            ' A positive offset means the PC clock is behind the server. With Now at 12:00:00.000
            ' and an offset of 1.5, dtServer becomes 12:00:01.500.
            Dim dblOffset As Double = QueryOffset(objAddress)
            Dim dtServer As Date = Now.AddSeconds(dblOffset)
            ' Date.DayOfWeek counts Sunday as 0, which is the same numbering SYSTEMTIME uses.
            Dim objTime As New SystemTime With {.Year = CShort(dtServer.Year), .Month = CShort(dtServer.Month),
                .DayOfWeek = CShort(dtServer.DayOfWeek), .Day = CShort(dtServer.Day), .Hour = CShort(dtServer.Hour),
                .Minute = CShort(dtServer.Minute), .Second = CShort(dtServer.Second), .Milliseconds = CShort(dtServer.Millisecond)}

            ' SetLocalTime runs only here, while the third label line is built, so the clock
            ' changes only after the query has succeeded.
            ResultLabel.Text = MSG_SERVER_TIME & dtServer.ToString("yyyy/MM/dd HH:mm:ss") & vbCrLf &
                               MSG_OFFSET & dblOffset.ToString("0.000") & MSG_SECOND & vbCrLf &
                               If(SetLocalTime(objTime), MSG_SET, MSG_NOT_SET)
        Catch ex As SocketException
            ' This catches the receive timeout set in QueryOffset as well as send failures. Other
            ' exception types leave the handler uncaught.
            ResultLabel.Text = MSG_NO_ANSWER & strServer
        End Try
    End Sub

    ''' <summary>
    ''' SNTP: the clock's offset in seconds from the four timestamps of one request and its answer.
    ''' </summary>
    Private Shared Function QueryOffset(ByVal objAddress As IPAddress) As Double
        Using objClient As New UdpClient()
            ' Without this timeout, Receive would block forever when no answer arrives. With it,
            ' Receive throws SocketException after 3000 ms.
            objClient.Client.ReceiveTimeout = NTP_TIMEOUT

            Dim objRequest As New NetworkBuffer(NTP_PACKET_SIZE)
            ' Only the first byte is set; the other 47 bytes stay zero apart from the timestamp
            ' written next.
            objRequest(0) = NTP_CLIENT_REQUEST
            ' dblSent (T1) is kept locally and used in the offset formula below; the answer's
            ' originate field is never read.
            Dim dblSent As Double = NtpNow()
            objRequest.WriteUFixed32(NTP_TRANSMIT_TIME, dblSent)
            objClient.Send(objRequest.Data, NTP_PACKET_SIZE, New IPEndPoint(objAddress, NTP_PORT))

            Dim objRemote As IPEndPoint = Nothing
            ' Receive returns exactly the datagram's bytes and fills objRemote with the sender's
            ' endpoint.
            Dim objAnswer As New NetworkBuffer(objClient.Receive(objRemote))
            ' dblReceived is T4, taken as soon as Receive returns so that local processing adds as
            ' little as possible to the measured round trip.
            Dim dblReceived As Double = NtpNow()

            ' This computes offset = ((T2 − T1) + (T3 − T4)) / 2. With T1=100.0, T2=105.2,
            ' T3=105.3, T4=100.5 the result is (5.2 + 4.8) / 2 = 5.0 seconds. The network delay
            ' cancels out when the outward and return trips take equal time.
            Return ((objAnswer.ReadUFixed32(NTP_RECEIVE_TIME) - dblSent) +
                    (objAnswer.ReadUFixed32(NTP_TRANSMIT_TIME) - dblReceived)) / 2
        End Using
    End Function

    Private Shared Function NtpNow() As Double
        ' UtcNow keeps the value on the same UTC scale as the server's timestamps, whatever the
        ' PC's time zone.
        Return (Date.UtcNow - NtpEpoch).TotalSeconds
    End Function

End Class
End Namespace
