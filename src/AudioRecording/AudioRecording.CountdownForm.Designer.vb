Namespace AudioRecording
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class CountdownForm
        Inherits System.Windows.Forms.Form

        'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Windows フォーム デザイナで必要です。
        Private components As System.ComponentModel.IContainer

        'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
        'Windows フォーム デザイナを使用して変更できます。  
        'コード エディタを使って変更しないでください。
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.CancelButton = New System.Windows.Forms.Button()
            Me.MessageLabel = New System.Windows.Forms.Label()
            Me.CountdownTimer = New System.Windows.Forms.Timer(Me.components)
            Me.SuspendLayout()
            '
            'CancelButton
            '
            Me.CancelButton.Location = New System.Drawing.Point(117, 63)
            Me.CancelButton.Name = "btnCancel"
            Me.CancelButton.Size = New System.Drawing.Size(101, 29)
            Me.CancelButton.TabIndex = 0
            Me.CancelButton.Text = "キャンセル"
            Me.CancelButton.UseVisualStyleBackColor = True
            '
            'MessageLabel
            '
            Me.MessageLabel.AutoSize = True
            Me.MessageLabel.Location = New System.Drawing.Point(12, 21)
            Me.MessageLabel.Name = "lblMessage"
            Me.MessageLabel.Size = New System.Drawing.Size(38, 12)
            Me.MessageLabel.TabIndex = 1
            Me.MessageLabel.Text = "Label1"
            '
            'CountdownTimer
            '
            Me.CountdownTimer.Interval = 1000
            '
            'frmPowerManager
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(331, 100)
            Me.ControlBox = False
            Me.Controls.Add(Me.MessageLabel)
            Me.Controls.Add(Me.CancelButton)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.Name = "frmPowerManager"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "音華(オンカ)パワーマネージャー"
            Me.TopMost = True
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
        Friend WithEvents MessageLabel As System.Windows.Forms.Label
        Friend WithEvents CountdownTimer As System.Windows.Forms.Timer
    End Class
End Namespace
