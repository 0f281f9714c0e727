Imports Dialogs

''' <summary>After the work: the countdown and the power action, through ReserveForm as MainForm joins it.</summary>
Public Class PowerTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveProgramFiles()
    End Sub

    ''' <summary>Chooses 電源を切る, lets the work end and hands the countdown to the handler; returns the log.</summary>
    Private Shared Function RunAfterWork(ByVal objCountdown As Action(Of Form)) As String()
        ' Using disposes the main form once the log has been read.
        Using objMain As New MainForm()
            objMain.Show()
            Application.DoEvents()
            objMain.MenuReserveExecPowerOff.PerformClick()
            ' The countdown dialog is handed to objCountdown, and any other dialog is answered OK.
            ' The refresh worker is then run to completion, with PumpUntil polling up to a limit
            ' of 20.
            Using AnswerDialogs(New List(Of String), DialogResult.OK, objCountdown)
                objMain.ReserveView.RefreshWorker.RunWorkerAsync()
                Assert.True(PumpUntil(Function() Not objMain.ReserveView.RefreshWorker.IsBusy, 20))
            End Using
            ' Each log line is cut after "=> ", so "… => 音華起動しました" becomes "音華起動しました".
            Return objMain.LogView.LogListBox.Items.Cast(Of String)().Select(Function(l) l.Substring(l.IndexOf("=> ") + 3)).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub AcceptedCountdownSavesEverythingAndPowersOff()
        Dim strShown As String = Nothing
        Dim strLog As String() = RunAfterWork(Sub(f) strShown = DirectCast(f, AudioRecording.CountdownForm).MessageLabel.Text)

        Assert.Equal("10秒後にパワーオフを実行します", strShown)
        ' An accepted countdown logs the power-off line and then the program's end line.
        Assert.Equal({"音華起動しました", "パソコンの電源を切ります", "音華終了しました"}, strLog)
        Assert.Contains("PowerManageMode=1", File.ReadAllText(Path.Combine(Application.StartupPath, "onka.ini")))
    End Sub

    <Fact>
    Public Sub CancelledCountdownDoesNothing()
        ' A cancelled countdown still logs the power-off line, but no end line follows.
        Assert.Equal({"音華起動しました", "パソコンの電源を切ります"},
                     RunAfterWork(Sub(f) DirectCast(f, AudioRecording.CountdownForm).CancelButton.PerformClick()))
    End Sub

End Class
