Imports System.Net
Imports System.Net.Sockets
Imports Dialogs

''' <summary>インターネット日時合わせ against an SNTP responder of the test's own, and the NTP field types.</summary>
Public Class TimeSyncTests

    Private Const ServerAhead As Double = 100

    ''' <summary>Answers one SNTP request on 127.0.0.1 with a clock ServerAhead seconds ahead.</summary>
    Private Shared Function Responder() As Threading.Thread
        ' The responder binds the standard NTP port 123 on loopback before the thread starts, so a
        ' request sent by the form is queued even if it arrives early.
        Dim objServer As New UdpClient(New IPEndPoint(IPAddress.Loopback, 123))
        ' The receive timeout ends the thread after 10 s if no request comes, so Join cannot hang.
        objServer.Client.ReceiveTimeout = 10000
        Dim objThread As New Threading.Thread(
            Sub()
                Using objServer
                    Dim objClient As IPEndPoint = Nothing
                    Dim objRequest As New NetworkBuffer(objServer.Receive(objClient))
                    Dim objAnswer As New NetworkBuffer(48)
                    ' Following SNTP, the first byte holds the leap, version and mode fields (mode
                    ' server), and byte 1 is the stratum.
                    objAnswer(0) = &H24
                    objAnswer(1) = 1
                    objAnswer.WriteAscii4(12, "TEST")
                    ' The originate timestamp at offset 24 echoes the transmit timestamp of the
                    ' request, which lets the client pair the answer and measure the round trip.
                    objAnswer.WriteUFixed32(24, objRequest.ReadUFixed32(40))
                    ' NTP counts seconds from 1900-01-01, and the answer is shifted 100 s ahead,
                    ' so the offset shown should be about 100.
                    Dim dblNow As Double = (Date.UtcNow - New Date(1900, 1, 1)).TotalSeconds + ServerAhead
                    objAnswer.WriteUFixed32(32, dblNow)
                    objAnswer.WriteUFixed32(40, dblNow)
                    objServer.Send(objAnswer.Data, 48, objClient)
                End Using
            End Sub)
        objThread.Start()
        Return objThread
    End Function

    <Fact>
    Public Sub ShowsTheServerTimeAndTheOffsetAndSetsTheClock()
        Dim objThread As Threading.Thread = Responder()
        Using objForm As New NtpSyncForm
            objForm.Show()
            objForm.ServerBox.Text = "127.0.0.1"
            objForm.SyncButton.PerformClick()
            ' Join waits until the answer has been sent before the label is read.
            objThread.Join()

            Dim strResult As String = objForm.ResultLabel.Text
            Assert.Matches("サーバの日時: \d{4}/\d\d/\d\d \d\d:\d\d:\d\d", strResult)
            Assert.InRange(CDbl(Text.RegularExpressions.Regex.Match(strResult, "ずれ: ([-\d.]+) 秒").Groups(1).Value), ServerAhead - 1, ServerAhead + 1)
            Assert.EndsWith("パソコンの日時を合わせました", strResult)
        End Using
    End Sub

    <Fact>
    Public Sub AnUnknownServerOrNoAnswerIsShownAndTheClockLeftAlone()
        Using objForm As New NtpSyncForm
            objForm.Show()
            objForm.ServerBox.Text = "no-such-host.invalid"
            objForm.SyncButton.PerformClick()
            ' The .invalid domain is reserved and never resolves, so the lookup always fails.
            Assert.Equal("タイムサーバが見つかりません: no-such-host.invalid", objForm.ResultLabel.Text)

            objForm.ServerBox.Text = "127.0.0.1"
            ' No responder is listening now, so the request goes unanswered and the form must
            ' report that without setting the clock.
            objForm.SyncButton.PerformClick()
            Assert.Equal("タイムサーバから応答がありません: 127.0.0.1", objForm.ResultLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NetworkBufferFieldConversions()
        Dim objBuffer As New NetworkBuffer(8)
        ' The fields are big-endian fixed-point numbers, with the integer part first and the
        ' fraction after it, signed for Fixed16 and unsigned otherwise.
        objBuffer.WriteFixed16(0, -0.5)
        objBuffer.WriteUFixed16(4, 40000.25)
        Assert.Equal(New Byte() {&HFF, &HFF, &H80, 0, &H9C, &H40, &H40, 0}, objBuffer.Data)
        Assert.Equal(-0.5, objBuffer.ReadFixed16(0))
        Assert.Equal(40000.25, objBuffer.ReadUFixed16(4))

        objBuffer.WriteUFixed32(0, 3900000000.5)
        Assert.Equal(New Byte() {&HE8, &H75, &H47, 0, &H80, 0, 0, 0}, objBuffer.Data)
        Assert.Equal(3900000000.5, objBuffer.ReadUFixed32(0))

        objBuffer.WriteAscii4(0, "ab")
        Assert.Equal("ab", objBuffer.ReadAscii4(0))
        ' A string shorter than four characters is padded with zero bytes.
        Assert.Equal(0, objBuffer(2))
        ' The indexer works in signed bytes: -1 is stored as 255 and read back as -1.
        objBuffer(3) = -1
        Assert.Equal(255, objBuffer.Data(3))
        Assert.Equal(-1, objBuffer(3))

        ' A negative size leaves Data as Nothing, while zero gives an empty array.
        Assert.Null(New NetworkBuffer(-1).Data)
        Assert.Empty(New NetworkBuffer(0).Data)
    End Sub

End Class
