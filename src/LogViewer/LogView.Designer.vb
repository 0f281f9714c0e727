#Region "定型処理"
Namespace LogViewer
Partial Class LogView
    Inherits System.Windows.Forms.UserControl

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LogListBox As System.Windows.Forms.ListBox

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    '編集には Windows フォーム デザイナを使用してください。  
    'コード エディタを使って編集しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LogListBox = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'LogListBox
        '
        Me.LogListBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LogListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogListBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LogListBox.HorizontalExtent = 1280
        Me.LogListBox.HorizontalScrollbar = True
        Me.LogListBox.ItemHeight = 12
        Me.LogListBox.Location = New System.Drawing.Point(0, 0)
        Me.LogListBox.Name = "lstLogView"
        Me.LogListBox.ScrollAlwaysVisible = True
        Me.LogListBox.Size = New System.Drawing.Size(312, 192)
        Me.LogListBox.TabIndex = 0
        '
        'LogView
        '
        Me.Controls.Add(Me.LogListBox)
        Me.Name = "LogView"
        Me.Size = New System.Drawing.Size(312, 200)
        Me.ResumeLayout(False)

    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
#End Region
