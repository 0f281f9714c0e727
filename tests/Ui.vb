<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Test helpers: pump the UI thread and answer the dialogs a job opens.</summary>
Friend Module Ui

    ''' <summary>Processes window messages until the condition holds or the time is up.</summary>
    Friend Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim objClock As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            If objClock.Elapsed.TotalSeconds > seconds Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' While the returned timer runs, every open dialog of another form than the test's own is
    ''' handed to the handler once; message boxes are recorded as "caption: text" and answered
    ''' with the given button (an OK box is answered OK whatever is given).
    ''' </summary>
    Friend Function AnswerDialogs(ByVal seen As List(Of String), ByVal answer As DialogResult,
                                  Optional ByVal handler As Action(Of Form) = Nothing) As Timer
        Dim objHandled As New HashSet(Of Form)
        Dim objTimer As New Timer With {.Interval = 50}
        AddHandler objTimer.Tick,
            Sub()
                For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not objForm.Visible OrElse objHandled.Contains(objForm) Then Continue For
                    If objForm.GetType().Name = "MessageBoxForm" Then
                        objHandled.Add(objForm)
                        seen.Add(objForm.Text & ": " & MessageText(objForm))
                        ClickButton(objForm, answer)
                    ElseIf handler IsNot Nothing AndAlso objForm.Modal Then
                        objHandled.Add(objForm)
                        objForm.BeginInvoke(handler, objForm)
                    End If
                Next
            End Sub
        objTimer.Start()
        Return objTimer
    End Function

    Private Function MessageText(ByVal objForm As Form) As String
        Return String.Join(" ", objForm.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(objForm))))
    End Function

    Private Sub ClickButton(ByVal objForm As Form, ByVal answer As DialogResult)
        Dim objButtons As List(Of Button) = objForm.Controls.OfType(Of Button)().ToList()
        Dim objButton As Button = If(objButtons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = answer.ToString()), objButtons.First())
        objButton.PerformClick()
    End Sub

    ''' <summary>The program keeps its files beside the exe, here the test host's folder.</summary>
    Friend Sub RemoveProgramFiles()
        For Each strFile As String In {"onka.ini", "reserve.csv", "log.txt"}
            File.Delete(Path.Combine(Application.StartupPath, strFile))
        Next
    End Sub

    ''' <summary>A 16-bit PCM WAV file made of the given samples.</summary>
    Friend Sub WriteWave(ByVal path As String, ByVal rate As Integer, ByVal channels As Integer, ByVal samples As Short())
        Using objWriter As New NAudio.Wave.WaveFileWriter(path, New NAudio.Wave.WaveFormat(rate, 16, channels))
            objWriter.WriteSamples(samples, 0, samples.Length)
        End Using
    End Sub

    ''' <summary>A tone of the given amplitude followed by silence, as sample lists to join.</summary>
    Friend Function Tone(ByVal rate As Integer, ByVal seconds As Double, ByVal amplitude As Short) As Short()
        Return Enumerable.Range(0, CInt(rate * seconds)).Select(Function(i) CShort(amplitude * Math.Sin(2 * Math.PI * 440 * i / rate))).ToArray()
    End Function

    Friend Function Silence(ByVal rate As Integer, ByVal seconds As Double) As Short()
        Return New Short(CInt(rate * seconds) - 1) {}
    End Function

    Friend Function NewFolder() As String
        Dim strPath As String = Path.Combine(Path.GetTempPath(), "onka-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strPath)
        Return strPath
    End Function

End Module
