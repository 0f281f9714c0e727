Imports AudioRecording
Imports Dialogs

''' <summary>The start, the close and the settings in onka.ini, as the program joins them.</summary>
Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly mstrIni As String = Application.StartupPath & "/onka.ini"

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveProgramFiles()
    End Sub

    Private Shared Function StartMain() As MainForm
        ' Show followed by DoEvents lets the form's load-time handlers and queued messages run
        ' before a test inspects the form.
        Dim objForm As New MainForm()
        objForm.Show()
        Application.DoEvents()
        Return objForm
    End Function

    Private Sub CloseMain(ByVal objForm As MainForm)
        ' DoEvents between Close and Dispose lets the closing handlers finish, including writing
        ' the files the first test checks for, before the form is released.
        objForm.Close()
        Application.DoEvents()
        objForm.Dispose()
    End Sub

    <Fact>
    Public Sub StartsAndSettingsSurviveCloseAndStart()
        ' This runs the same cleanup that ends the test before the first start.
        Dispose()
        Dim objFirst As MainForm = StartMain()
        Assert.Equal("音華(オンカ)", objFirst.Text)
        Assert.Contains("音華起動しました", objFirst.LogView.LogListBox.Items(0).ToString())
        ' PumpUntil keeps polling until the first status panel starts with today's date in the
        ' program's year-month-day format.
        Assert.True(PumpUntil(Function() objFirst.StatusBar.Panels(0).Text.StartsWith(Now.ToString("yyyy年MM月dd日")), 3))
        ' A distinctive position and size let the second start prove the bounds were saved and
        ' restored.
        objFirst.SetBounds(70, 60, 700, 450)
        objFirst.MenuReserveExecPowerOff.PerformClick()
        ' The predicate always returns False, so this only pumps messages for the whole limit,
        ' giving the menu click time to take effect.
        PumpUntil(Function() False, 0.3)
        ' Bounds is read before CloseMain, because the form is disposed afterwards.
        Dim objSaved As Rectangle = objFirst.Bounds
        CloseMain(objFirst)

        For Each strFile As String In {"onka.ini", "reserve.csv", "log.txt"}
            Assert.True(File.Exists(Path.Combine(Application.StartupPath, strFile)), strFile)
        Next
        Dim strIni As String = File.ReadAllText(mstrIni)
        For Each strSection As String In {"[WindowState]", "[WindowPosition]", "[Path]", "[Slice]", "[PowerManage]"}
            Assert.Contains(strSection, strIni)
        Next

        Dim objSecond As MainForm = StartMain()
        Try
            ' Checking the saved location first shows SetBounds took effect. A later mismatch then
            ' points at saving or restoring, not at the set-up.
            Assert.Equal(New Point(70, 60), objSaved.Location)
            Assert.Equal(objSaved, objSecond.Bounds)
            Assert.True(objSecond.MenuReserveExecPowerOff.Checked)
            Assert.False(objSecond.MenuReserveExecNone.Checked)
            ' PowerMode 1 is the value that goes with the power-off menu; PowerTests expects
            ' PowerManageMode=1 in onka.ini for the same choice.
            Assert.Equal(CByte(1), objSecond.ReserveView.PowerMode)
        Finally
            CloseMain(objSecond)
        End Try
    End Sub

    <Fact>
    Public Sub MissingWorkFolderFallsBackToDefault()
        Dim strMissing As String = Path.Combine(NewFolder(), "gone")
        ' The ini holds only a [Path] section, whose WorkPath names a subfolder that was never
        ' created.
        File.WriteAllText(mstrIni, "[Path]" & vbCrLf & "WorkPath=" & strMissing & vbCrLf)
        Dim objForm As MainForm = StartMain()
        Try
            Assert.Equal(My.Computer.FileSystem.SpecialDirectories.MyMusic & "\MyOnka\Work", objForm.ReserveView.WorkPath)
            ' Falling back must not create the missing folder as a side effect.
            Assert.False(Directory.Exists(strMissing))
        Finally
            CloseMain(objForm)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingWhileRecordingAsksThenEndsWithoutErrorBoxes()
        File.WriteAllText(mstrIni, "[Path]" & vbCrLf & "WorkPath=" & NewFolder() & vbCrLf)
        Dim objList As New ReservationList
        ' The reservation began a minute ago and ends in ten, so recording should start soon after
        ' load. The fresh Guid keeps its SearchKey unique.
        objList.ReserveUpdate(New TagHelpers.TagRecord With {.Name = "録音中の番組", .SearchKey = Guid.NewGuid().ToString(),
                              .StartDate = Now.AddMinutes(-1), .EndDate = Now.AddMinutes(10)})
        objList.SaveToFile(Path.Combine(Application.StartupPath, "reserve.csv"))
        Dim objForm As MainForm = StartMain()
        Assert.True(PumpUntil(Function() objForm.ReserveView.IsRecording(), 20))

        Dim lstSeen As New List(Of String)
        ' AnswerDialogs records each dialog's text and answers Yes. Exactly one entry afterwards
        ' means the exit confirmation was the only dialog, with no error box during shutdown.
        Using AnswerDialogs(lstSeen, DialogResult.Yes)
            CloseMain(objForm)
            PumpUntil(Function() False, 3)
        End Using
        Assert.Equal(1, lstSeen.Count)
        Assert.StartsWith("終了確認: 録音/編集中です。終了しますか?", lstSeen(0))
    End Sub

End Class
