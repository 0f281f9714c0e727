Imports Dialogs

''' <summary>ツール → オプション: its refusals, and accepted values reaching MainForm's settings.</summary>
Public Class OptionsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own MainForm and list of
    ''' seen dialog texts.
    ''' </summary>
    Private ReadOnly mobjMain As New MainForm()
    Private ReadOnly mlstSeen As New List(Of String)

    Public Sub New()
        mobjMain.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Close runs the form's closing handlers before Dispose releases it.
        mobjMain.Close()
        mobjMain.Dispose()
        RemoveProgramFiles()
    End Sub

    ''' <summary>Opens the options as the menu does, enters the folders and presses OK, then closes it.</summary>
    Private Sub EnterOptions(ByVal strWork As String, ByVal strOut As String, Optional ByVal intTime As Integer = -1)
        ' The callback fills in the options form while it is shown modally. Any other dialog is
        ' answered OK and its text is added to mlstSeen.
        Using AnswerDialogs(mlstSeen, DialogResult.OK,
                            Sub(f)
                                Dim objOptions As OptionsForm = DirectCast(f, OptionsForm)
                                objOptions.WorkFolderBox.Text = strWork
                                objOptions.OutFolderBox.Text = strOut
                                ' The default of -1 leaves the slider where the form put it.
                                If intTime >= 0 Then objOptions.SliceTimeTrack.Value = intTime
                                objOptions.ConfirmButton.PerformClick()
                                ' A refused entry leaves the options form open, so AbortButton
                                ' closes it; otherwise the modal call started by the menu click
                                ' would not return.
                                If objOptions.Visible Then objOptions.AbortButton.PerformClick()
                            End Sub)
            mobjMain.MenuToolOption.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub RefusesAnEmptyATooLongAndAMissingFolder()
        Dim strFolder As String = NewFolder()
        ' Calls: whitespace only, "/" plus 170 characters (171 in all, over the 170 limit), and a
        ' folder that does not exist.
        EnterOptions("  ", strFolder)
        EnterOptions(strFolder, "/" & New String("x"c, 170))
        EnterOptions(strFolder, Path.Combine(strFolder, "missing"))

        ' Each message is cut after the "フォルダ" that follows ": " plus the next word up to a space
        ' or line break. "出力フォルダ: 出力フォルダが存在しません" followed by more lines keeps only that first
        ' part.
        Assert.Equal({"作業フォルダ: 作業フォルダを指定していません",
                      "出力フォルダ: 出力フォルダの文字列が半角170文字を超えています",
                      "出力フォルダ: 出力フォルダが存在しません"},
                     mlstSeen.Select(Function(s) s.Substring(0, s.IndexOf("フォルダ", s.IndexOf(": ")) + 4) & s.Substring(s.IndexOf("フォルダ", s.IndexOf(": ")) + 4).Split(" "c, ChrW(10), ChrW(13))(0)))
        ' None of the three refused entries may change the work folder.
        Assert.NotEqual(strFolder, mobjMain.ReserveView.WorkPath)
    End Sub

    <Fact>
    Public Sub AcceptedValuesReachTheNextRecordingAndOnkaIni()
        Dim strWork As String = NewFolder()
        Dim strOut As String = NewFolder()
        ' The assertions below expect slider value 5 to become a SliceTime of 1.0 and to be
        ' written as SliceTime=1.
        EnterOptions(strWork, strOut, intTime:=5)

        Assert.Empty(mlstSeen)
        Assert.True(mobjMain.Enabled, "enabled")
        Assert.Equal(strWork, mobjMain.ReserveView.WorkPath)
        Assert.Equal(strOut, mobjMain.ReserveView.OutPath)
        Assert.Equal(1.0F, mobjMain.ReserveView.SliceTime)
        ' onka.ini is written on close. The assertion message reports the form's state and log if
        ' the file is missing.
        mobjMain.Close()
        Application.DoEvents()
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "onka.ini")), mobjMain.IsDisposed & mobjMain.Visible & String.Join(vbLf, mobjMain.LogView.LogListBox.Items.Cast(Of String)))
        Assert.Contains("SliceTime=1" & vbCrLf, File.ReadAllText(Path.Combine(Application.StartupPath, "onka.ini")))
    End Sub

End Class
