Imports AudioRecording

''' <summary>Reservations: the list and the wizard as MainForm joins them, and the rules beneath.</summary>
Public Class ReservationTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a new instance, so the host form, the list and the collected messages are
    ''' fresh for every Fact and are released in Dispose.
    ''' </summary>
    Private ReadOnly mobjHost As New Form With {.Size = New Size(900, 400)}
    Private ReadOnly mobjList As New ReserveForm With {.Dock = DockStyle.Fill}
    Private ReadOnly mlstSeen As New List(Of String)
    ''' <summary>
    ''' The day is three days ahead, so one-off reservations on it are always in the future.
    ''' </summary>
    Private ReadOnly mdtDay As Date = Today.AddDays(3)

    Public Sub New()
        mobjHost.Controls.Add(mobjList)
        ' Any error from the list is recorded beside the dialog messages, so the asserts on
        ' mlstSeen also catch unexpected errors.
        AddHandler mobjList.ErrorOccurred, Sub(ex) mlstSeen.Add("error: " & ex.ToString())
        ' The host is shown and messages are pumped once, so the list's handles exist before the
        ' wizard is opened from it.
        mobjHost.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjHost.Dispose()
    End Sub

    ''' <summary>Fills both pages of the wizard and presses 完了; cancels if it stays open.</summary>
    Private Shared Function Fill(ByVal strTitle As String, ByVal dtDay As Date, ByVal intBegin As Integer, ByVal intEnd As Integer,
                                 Optional ByVal weekly As CheckBox() = Nothing) As Action(Of Form)
        ' The returned action runs on the modal ReserveEditForm, which AnswerDialogs passes to it
        ' through BeginInvoke.
        Return Sub(objForm As Form)
                   Dim objEdit As ReserveEditForm = DirectCast(objForm, ReserveEditForm)
                   objEdit.TitleBox.Text = strTitle
                   ' Any non-Nothing weekly array, even an empty one, switches to a weekly
                   ' reservation; its contents are never read, and Monday and Wednesday are always
                   ' the days checked.
                   If weekly Is Nothing Then
                       objEdit.DatePicker.Value = dtDay
                   Else
                       objEdit.FixedOption.Checked = True
                   End If
                   objEdit.BeginHourNum.Value = intBegin : objEdit.BeginMinuteNum.Value = 0
                   ' The end minute is always 30, so Fill(…, 9, 10) books 09:00 to 10:30.
                   objEdit.EndHourNum.Value = intEnd : objEdit.EndMinuteNum.Value = 30
                   If weekly IsNot Nothing Then
                       For Each objDay As CheckBox In {objEdit.MondayCheck, objEdit.WednesdayCheck}
                           objDay.Checked = True
                       Next
                   End If
                   ' The first Next moves to the quality page; if the first page is refused, a
                   ' message box appears, AnswerDialogs answers it, and the settings below still
                   ' run on the form.
                   objEdit.NextBtn.PerformClick()
                   ' Together these choices give the expected row columns DATの音質[ステレオ],
                   ' 無音を検出して分割する, 調節する, MP3ファイルへ変換する and 削除する.
                   objEdit.WaveQualityBox.SelectedIndex = 5
                   objEdit.MuteDivisionOption.Checked = True
                   objEdit.VolumeCheck.Checked = True
                   objEdit.CompressBox.SelectedIndex = 2
                   objEdit.NextBtn.PerformClick()
                   ' The form is still open when the second Next was refused (for example on an
                   ' overlap), so it is cancelled to let ShowAddDialog return.
                   If objEdit.Visible Then objEdit.CancelBtn.PerformClick()
               End Sub
    End Function

    Private Sub Add(ByVal objFill As Action(Of Form))
        ' Disposing the timer at End Using stops the answering, so message boxes raised by a later
        ' call are not answered with this button.
        Using AnswerDialogs(mlstSeen, DialogResult.OK, objFill)
            mobjList.ShowAddDialog()
        End Using
    End Sub

    ''' <summary>Adds 番組9, 番組12 and 番組15 on mdtDay.</summary>
    Private Sub AddThree()
        ' The slots run 09:00–10:30, 12:00–13:30 and 15:00–16:30, so none of them overlap and all
        ' three are accepted.
        For Each intHour As Integer In {9, 12, 15}
            Add(Fill("番組" & intHour, mdtDay, intHour, intHour + 1))
        Next
    End Sub

    Private Function Rows() As String()()
        ' Only the first ten sub-items are compared; sub-item 10 holds the search key, which
        ' differs on every run.
        Return mobjList.ReserveList.Items.Cast(Of ListViewItem)().
            Select(Function(r) r.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Take(10).Select(Function(c) c.Text).ToArray()).ToArray()
    End Function

    <Fact>
    Public Sub AddShowsOneOffAndWeeklyReservations()
        Add(Fill("朝の番組", mdtDay, 9, 10))
        Add(Fill("週の番組", mdtDay, 21, 22, weekly:={}))

        Dim strRows As String()() = Rows()
        Assert.True(mobjHost.Enabled)
        Assert.Equal(2, strRows.Length)
        Assert.Equal({"待機", mdtDay.ToString("yyyy年MM月dd日 (dddd)"), "09:00", "10:30", "朝の番組", "DATの音質[ステレオ]",
                      "無音を検出して分割する", "調節する", "MP3ファイルへ変換する", "削除する"}, strRows(0))
        ' The weekly day column lists the checked days, each followed by a space.
        Assert.Equal({"毎週 月 水 ", "21:00", "22:30", "週の番組"}, strRows(1).Skip(1).Take(4))
    End Sub

    <Fact>
    Public Sub ChangeReplacesTheSelectedReservation()
        AddThree()
        mobjList.ReserveList.Items(1).Selected = True
        ' The search key of the replaced row is kept, and the change must carry it over to the new
        ' entry.
        Dim strKey As String = mobjList.ReserveList.Items(1).SubItems(10).Text
        Using AnswerDialogs(mlstSeen, DialogResult.OK, Fill("夜の番組", mdtDay, 20, 21))
            mobjList.ShowChangeDialog()
        End Using

        ' After the change, 番組12 is gone and the new reservation appears last, after 番組15.
        Assert.Equal({"番組9", "番組15", "夜の番組"}, Rows().Select(Function(r) r(4)))
        Assert.Equal(strKey, mobjList.ReserveList.Items(2).SubItems(10).Text)
    End Sub

    <Fact>
    Public Sub DeleteAsksFirst()
        AddThree()
        mobjList.ReserveList.Items(0).Selected = True
        mobjList.ReserveList.Items(1).Selected = True
        ' Answering No to the confirmation must leave all three rows in place.
        Using AnswerDialogs(mlstSeen, DialogResult.No)
            mobjList.DeleteSelected()
        End Using
        Assert.Equal(3, Rows().Length)
        Using AnswerDialogs(mlstSeen, DialogResult.Yes)
            mobjList.DeleteSelected()
        End Using

        Assert.Equal({"番組15"}, Rows().Select(Function(r) r(4)))
        ' Only confirmations were seen: no error or other dialog appeared in either round.
        Assert.All(mlstSeen, Sub(s) Assert.StartsWith("予約削除: 予約を削除しますか?", s))
    End Sub

    <Fact>
    Public Sub TheListSurvivesARestart()
        Dim strFile As String = Path.Combine(NewFolder(), "reserve.csv")
        Add(Fill("朝の番組", mdtDay, 9, 10))
        ' Here the weekly reservation runs from 23:00 to 01:30, crossing midnight, so the saved
        ' file must keep that order of times.
        Add(Fill("週の番組", mdtDay, 23, 1, weekly:={}))
        ' IsValidReserve is expected to write the list to strFile, which the second form then
        ' reads.
        Assert.True(mobjList.IsValidReserve(strFile))

        Using objHost As New Form
            Dim objGiven As New ReservationList
            ' The restarted form is built around objGiven, so the load must fill that list as well
            ' as the list view (two entries).
            Dim objRestarted As New ReserveForm(objGiven)
            objHost.Controls.Add(objRestarted)
            objHost.Show()
            Application.DoEvents()
            objRestarted.LoadReserves(strFile)
            ' Every sub-item is compared here, search keys included, so keys must survive the save
            ' and load.
            Assert.Equal(mobjList.ReserveList.Items.Cast(Of ListViewItem)().Select(Function(r) String.Join("|", r.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(c) c.Text))),
                         objRestarted.ReserveList.Items.Cast(Of ListViewItem)().Select(Function(r) String.Join("|", r.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(c) c.Text))))
            Assert.Equal(2, objGiven.Count)
        End Using
    End Sub

    <Fact>
    Public Sub OverlapAndSeveralSelectedAreRefused()
        Add(Fill("朝の番組", mdtDay, 9, 10))
        ' 10:00–11:30 overlaps 09:00–10:30 by half an hour, so the add is refused and the message
        ' names the reservation it overlaps.
        Add(Fill("重なる番組", mdtDay, 10, 11))
        Assert.Single(Rows())
        Assert.Contains(mlstSeen, Function(s) s.StartsWith("予約重複: 次の予約と重複しています") AndAlso s.Contains("朝の番組"))

        Add(Fill("昼の番組", mdtDay, 12, 13))
        For Each objRow As ListViewItem In mobjList.ReserveList.Items
            objRow.Selected = True
        Next
        mlstSeen.Clear()
        ' Changing several rows at once must stop at a message box; if the edit form opens, the
        ' handler fails the test.
        Using AnswerDialogs(mlstSeen, DialogResult.OK, Sub(f) Assert.Fail("no edit form"))
            mobjList.ShowChangeDialog()
        End Using
        ' Each message is cut just after できません (five characters) so only its fixed start is
        ' compared.
        Assert.Equal({"予約変更: 複数指定の変更はできません"}, mlstSeen.Select(Function(s) s.Substring(0, s.IndexOf("できません") + 5)))
    End Sub

    <Fact>
    Public Sub TheWizardRefusesEqualTimesAnEmptyTitleAndAWeekWithoutDays()
        Using objEdit As New ReserveEditForm
            Dim intAdded As Integer = 0
            AddHandler objEdit.ReserveAdded, Sub(r) intAdded += 1
            ' The test reads the first refusal as one of equal begin and end times, so after
            ' ResetForNew the two times must start equal.
            objEdit.ResetForNew()
            Using AnswerDialogs(mlstSeen, DialogResult.OK,
                                Sub(f)
                                    objEdit.TitleBox.Text = "番組"
                                    objEdit.NextBtn.PerformClick()
                                    ' Ending one hour after the start clears the time check, so
                                    ' the blank title is what the next Next refuses.
                                    objEdit.EndHourNum.Value = (objEdit.BeginHourNum.Value + 1) Mod 24
                                    objEdit.TitleBox.Text = "  "
                                    objEdit.NextBtn.PerformClick()
                                    objEdit.TitleBox.Text = "番組"
                                    ' A weekly reservation with no day checked must be refused
                                    ' with the 曜日 message.
                                    objEdit.FixedOption.Checked = True
                                    objEdit.NextBtn.PerformClick()
                                    objEdit.CancelBtn.PerformClick()
                                End Sub)
                objEdit.ShowDialog()
            End Using
            Assert.Equal(0, intAdded)
        End Using
        ' Entries are recorded as "caption: text", so the part before the first colon is the
        ' dialog caption.
        Assert.Equal({"時刻", "題名", "曜日"}, mlstSeen.Select(Function(s) s.Substring(0, s.IndexOf(":"))))
    End Sub

    <Fact>
    Public Sub OverlapRulesForOneOffAndWeeklyReservations()
        Dim objList As New ReservationList
        AddHandler objList.ErrorRaised, Sub(ex) Assert.Fail(ex.ToString())
        ' Weekday counts Sunday as 1, so (9 − w) Mod 7 + 7 lands on a Monday 7 to 13 days ahead:
        ' on a Sunday (w = 1) it adds 8, and on a Monday (w = 2) it adds 7.
        Dim dtMonday As Date = Today.AddDays(((9 - Weekday(Today)) Mod 7) + 7)
        objList.ReserveUpdate(New TagHelpers.TagRecord With {.SearchKey = "once", .DayOfWeek = 0,
                              .StartDate = dtMonday.AddHours(9), .EndDate = dtMonday.AddHours(10)})
        ' As the asserts show, DayOfWeek 2 is Monday and 4 is Tuesday, and 0 marks a one-off; the
        ' night slot runs from Monday 23:00 into Tuesday 01:00.
        objList.ReserveUpdate(New TagHelpers.TagRecord With {.SearchKey = "night", .DayOfWeek = 2,
                              .StartDate = TimeSerial(23, 0, 0), .EndDate = TimeSerial(1, 0, 0)})

        Assert.Equal("once", objList.FindOverlappingTitle(dtMonday.AddHours(9.5), dtMonday.AddHours(11), 0, "new"))
        ' A slot that starts exactly when another ends does not overlap it.
        Assert.Equal("", objList.FindOverlappingTitle(dtMonday.AddHours(10), dtMonday.AddHours(11), 0, "new"))
        ' A weekly Monday 08:00–09:30 clashes with the one-off on dtMonday from 09:00, while the
        ' same hours on Tuesday do not.
        Assert.Equal("once", objList.FindOverlappingTitle(TimeSerial(8, 0, 0), TimeSerial(9, 30, 0), 2, "new"))
        Assert.Equal("", objList.FindOverlappingTitle(TimeSerial(8, 0, 0), TimeSerial(9, 30, 0), 4, "new"))
        Assert.Equal("night", objList.FindOverlappingTitle(dtMonday.AddHours(22), dtMonday.AddHours(24.25), 0, "new"))
        ' Tuesday 00:30–00:45 falls in the part of the Monday-night slot that passes midnight.
        Assert.Equal("night", objList.FindOverlappingTitle(TimeSerial(0, 30, 0), TimeSerial(0, 45, 0), 4, "new"))
    End Sub

    <Fact>
    Public Sub WeeklyReservationsExpandToTheirDaysForThirteenWeeks()
        Dim objList As New ReservationList
        objList.ReserveUpdate(New TagHelpers.TagRecord With {.SearchKey = "w", .DayOfWeek = 2 Or 8,
                              .StartDate = TimeSerial(21, 0, 0), .EndDate = TimeSerial(21, 30, 0)})
        Dim dtNow As Date = Now
        Dim lstSlots = objList.GetScheduledSlots(dtNow).Cast(Of ReservationList.ReservationSlot)().ToList()

        ' Thirteen weeks of Monday and Wednesday give 26 slots, and the range allows for where now
        ' falls in the week at each end of the window.
        Assert.InRange(lstSlots.Count, 26, 28)
        Assert.All(lstSlots, Sub(s)
                                 Assert.Contains(s.Start.DayOfWeek, {DayOfWeek.Monday, DayOfWeek.Wednesday})
                                 Assert.Equal(TimeSpan.FromMinutes(30), s.End - s.Start)
                                 Assert.Equal(21, s.Start.Hour)
                                 Assert.True(s.End > dtNow)
                                 Assert.Equal("w", s.Title)
                             End Sub)
        ' The starts are all distinct, so no day is expanded twice.
        Assert.Equal(lstSlots.Count, lstSlots.Select(Function(s) s.Start).Distinct().Count())
    End Sub

    <Fact>
    Public Sub ReserveCsvRoundTripKeepsEveryField()
        Dim strFile As String = Path.Combine(NewFolder(), "reserve.csv")
        ' strGetShaped trims the name and replaces the comma, colon and slash with underscores, so
        ' no CSV separator reaches the file; DayOfWeek 42 and an end before the start test a
        ' multi-day, midnight-crossing record.
        Dim objRecord As New TagHelpers.TagRecord With {.IsEnabled = True, .Name = New ErrorNotifier().strGetShaped(" a,b:c/d "),
            .DayOfWeek = 42, .StartDate = TimeSerial(23, 15, 0), .EndDate = TimeSerial(0, 45, 0), .WaveQuality = 4, .SilentSeparate = True,
            .TimeSeparate = False, .SeparateTime = 30, .VolumeAdjust = True, .Mp3Compress = True, .WmaCompress = False, .CompressedQuality = 4,
            .WaveFileDelete = True, .SearchKey = Guid.NewGuid().ToString(), .DeviceId = 0, .RemoconChannel = 0}
        Dim objSaved As New ReservationList
        objSaved.ReserveUpdate(objRecord)
        Assert.True(objSaved.SaveToFile(strFile))

        Dim objLoaded As New ReservationList
        Assert.True(objLoaded.LoadFromFile(strFile))
        Assert.Equal(1, objLoaded.Count)
        ' The record read back must equal the one saved in every field.
        Assert.Equal(objRecord, objLoaded.GetItem(objRecord.SearchKey))
        Assert.Equal("a_b_c_d", objRecord.Name)
    End Sub

End Class
