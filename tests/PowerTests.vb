Imports AudioRecording

''' <summary>After the work: the countdown and the power action, through ReserveForm.</summary>
Public Class PowerTests

    Private Shared Function RunAfterWork(ByVal objCountdown As Action(Of Form), ByVal lstLog As List(Of String)) As Integer
        Dim intCompleted As Integer = 0
        Using objHost As New Form
            Dim objList As New ReserveForm With {.RecordQuality = 1}
            AddHandler objList.Completed, Sub() intCompleted += 1
            AddHandler objList.MessageRaised, Sub(m) lstLog.Add(m)
            objHost.Controls.Add(objList)
            objHost.Show()
            Application.DoEvents()
            Using AnswerDialogs(New List(Of String), DialogResult.OK, objCountdown)
                objList.RefreshWorker.RunWorkerAsync()
                Assert.True(PumpUntil(Function() Not objList.RefreshWorker.IsBusy, 20))
            End Using
        End Using
        Return intCompleted
    End Function

    <Fact>
    Public Sub AcceptedCountdownPowersOff()
        Dim strShown As String = Nothing
        Dim lstLog As New List(Of String)
        Assert.Equal(1, RunAfterWork(Sub(f) strShown = DirectCast(f, CountdownForm).MessageLabel.Text, lstLog))
        Assert.Equal("10秒後にパワーオフを実行します", strShown)
        Assert.Equal({"パソコンの電源を切ります"}, lstLog)
    End Sub

    <Fact>
    Public Sub CancelledCountdownDoesNothing()
        Assert.Equal(0, RunAfterWork(Sub(f) DirectCast(f, CountdownForm).CancelButton.PerformClick(), New List(Of String)))
    End Sub

End Class
