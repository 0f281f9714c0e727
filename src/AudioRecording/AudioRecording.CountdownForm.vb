' Shows a countdown before a standby, hibernate or power-off action and reports the outcome
' through DialogResult. StartCountdown sets the counter and the message for the chosen action,
' then starts the timer. Each tick lowers the counter and rewrites the label, and at zero the form
' closes with OK. The cancel button stops the timer and closes with Cancel.
Namespace AudioRecording
    Public Class CountdownForm
        Public Enum PowerAction
            PowerOff = 0
            Standby = 1
            Hibernate = 2
        End Enum
        ''' <summary>
        ''' Starting value of the counter; with one decrement per tick the form closes on the tenth
        ''' tick.
        ''' </summary>
        Private Const cnsWaitSecond As Integer = 10
        Private Const cnsPowerOff As String = "秒後にパワーオフを実行します"
        Private Const cnsStandBy As String = "秒後にスタンバイを実行します"
        Private Const cnsHibernate As String = "秒後に休止状態を実行します"
        Private intRemainSecond As Integer
        Private intMode As Integer
        Public Sub StartCountdown(ByVal intCType As PowerAction)
            Try
                intRemainSecond = cnsWaitSecond
                intMode = intCType
                ' Any value other than Standby or Hibernate shows the power-off message here.
                Select Case intMode
                    Case PowerAction.Standby
                        MessageLabel.Text = intRemainSecond & cnsStandBy
                    Case PowerAction.Hibernate
                        MessageLabel.Text = intRemainSecond & cnsHibernate
                    Case Else
                        MessageLabel.Text = intRemainSecond & cnsPowerOff
                End Select
                Refresh()
                CountdownTimer.Start()
            Catch ex As Exception
                Throw
            End Try
        End Sub
        Private Sub CountdownTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountdownTimer.Tick
            Try
                intRemainSecond -= 1
                Dim strRes As String
                strRes = Nothing
                ' Unlike StartCountdown, this Select has no Else, so a mode outside the three
                ' values leaves strRes Nothing and the label shows only the number.
                Select Case intMode
                    Case PowerAction.PowerOff
                        strRes = cnsPowerOff
                    Case PowerAction.Standby
                        strRes = cnsStandBy
                    Case PowerAction.Hibernate
                        strRes = cnsHibernate
                End Select
                MessageLabel.Text = intRemainSecond & strRes
                Refresh()
                ' Example: starting from 10, the tenth tick shows 0 with the message, then stops
                ' the timer and closes the form with OK.
                If intRemainSecond = 0 Then
                    CountdownTimer.Stop()
                    DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
            CountdownTimer.Stop()
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Sub
    End Class
End Namespace
