''' <summary>The work log and the folder view.</summary>
Public Class ViewTests

    <Fact>
    Public Sub LogLinesFromAnotherThreadAreShownAndSurviveSaveAndLoad()
        Dim strLog As String = Path.Combine(NewFolder(), "log.txt")
        Using objHost As New Form, objLog As New LogViewer.LogView With {.LogFilePath = strLog}
            objHost.Controls.Add(objLog)
            objHost.Show()
            ' The entry is added from a thread other than the form's, so the log view must bring
            ' it onto the UI thread.
            Dim objWorker As New Threading.Thread(Sub() objLog.AddLogEntry("録音を開始します"))
            objWorker.Start()
            ' PumpUntil keeps the UI thread processing messages while it waits, unlike Join, so a
            ' call the worker marshals to it can finish.
            Assert.True(PumpUntil(Function() Not objWorker.IsAlive))
            Dim strLine As String = objLog.LogListBox.Items.Cast(Of String)().Single()
            Assert.Matches("^\S+ \d+:\d\d:\d\d => 録音を開始します$", strLine)
            objLog.SaveLog()

            objLog.LogListBox.Items.Clear()
            ' The list is emptied first, so the line can only come back from the saved file.
            objLog.LoadLog()
            Assert.Equal({strLine}, objLog.LogListBox.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub FolderViewListsTheRootFolderAnew()
        Dim strFirst As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(strFirst, "番組"))
        File.WriteAllBytes(Path.Combine(strFirst, "a.wav"), New Byte(1999) {})
        Dim strSecond As String = NewFolder()
        File.WriteAllText(Path.Combine(strSecond, "b.mp3"), "x")

        Using objView As New FileViewer.FileView With {.RootFolder = strFirst}
            objView.DisplayDisk()
            ' The folder is listed before the file with an empty size column, and 2000 bytes are
            ' shown as 2,000.
            Assert.Equal({"番組|", "a.wav|2,000"}, objView.FileList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
            objView.RootFolder = strSecond
            objView.DisplayDisk()
            ' Setting a new root and redisplaying replaces the list completely; nothing from the
            ' first folder remains.
            Assert.Equal({"b.mp3"}, objView.FileList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        End Using
    End Sub

End Class
