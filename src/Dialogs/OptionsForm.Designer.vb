Namespace Dialogs
Partial Public Class OptionsForm
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer
	Public WithEvents OptionsTabs As System.Windows.Forms.TabControl
	Public WithEvents FolderTab As System.Windows.Forms.TabPage
	Public WithEvents WorkFolderGroup As System.Windows.Forms.GroupBox
	Public WithEvents WorkFolderBox As System.Windows.Forms.TextBox
	Public WithEvents WorkFolderButton As System.Windows.Forms.Button
	Public WithEvents OutFolderGroup As System.Windows.Forms.GroupBox
	Public WithEvents OutFolderBox As System.Windows.Forms.TextBox
	Public WithEvents OutFolderButton As System.Windows.Forms.Button
	Public WithEvents SliceTab As System.Windows.Forms.TabPage
	Public WithEvents SliceGroup As System.Windows.Forms.GroupBox
	Friend WithEvents SliceVolumeTrack As System.Windows.Forms.TrackBar
	Friend WithEvents SliceTimeTrack As System.Windows.Forms.TrackBar
	Public WithEvents SliceVolumeMaxLabel As System.Windows.Forms.Label
	Public WithEvents SliceTimeMaxLabel As System.Windows.Forms.Label
	Public WithEvents SliceVolumeMinLabel As System.Windows.Forms.Label
	Public WithEvents SliceVolumeLabel As System.Windows.Forms.Label
	Public WithEvents SliceTimeMinLabel As System.Windows.Forms.Label
	Public WithEvents SliceTimeLabel As System.Windows.Forms.Label
	Public WithEvents AbortButton As System.Windows.Forms.Button
	Public WithEvents ConfirmButton As System.Windows.Forms.Button
	Friend WithEvents SplitToolTip As System.Windows.Forms.ToolTip

	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.OptionsTabs = New System.Windows.Forms.TabControl()
		Me.FolderTab = New System.Windows.Forms.TabPage()
		Me.WorkFolderGroup = New System.Windows.Forms.GroupBox()
		Me.WorkFolderBox = New System.Windows.Forms.TextBox()
		Me.WorkFolderButton = New System.Windows.Forms.Button()
		Me.OutFolderGroup = New System.Windows.Forms.GroupBox()
		Me.OutFolderBox = New System.Windows.Forms.TextBox()
		Me.OutFolderButton = New System.Windows.Forms.Button()
		Me.SliceTab = New System.Windows.Forms.TabPage()
		Me.SliceGroup = New System.Windows.Forms.GroupBox()
		Me.SliceVolumeTrack = New System.Windows.Forms.TrackBar()
		Me.SliceTimeTrack = New System.Windows.Forms.TrackBar()
		Me.SliceVolumeMaxLabel = New System.Windows.Forms.Label()
		Me.SliceTimeMaxLabel = New System.Windows.Forms.Label()
		Me.SliceVolumeMinLabel = New System.Windows.Forms.Label()
		Me.SliceVolumeLabel = New System.Windows.Forms.Label()
		Me.SliceTimeMinLabel = New System.Windows.Forms.Label()
		Me.SliceTimeLabel = New System.Windows.Forms.Label()
		Me.AbortButton = New System.Windows.Forms.Button()
		Me.ConfirmButton = New System.Windows.Forms.Button()
		Me.SplitToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.OptionsTabs.SuspendLayout()
		Me.FolderTab.SuspendLayout()
		Me.WorkFolderGroup.SuspendLayout()
		Me.OutFolderGroup.SuspendLayout()
		Me.SliceTab.SuspendLayout()
		Me.SliceGroup.SuspendLayout()
		CType(Me.SliceVolumeTrack, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SliceTimeTrack, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'OptionsTabs
		'
		Me.OptionsTabs.Controls.Add(Me.FolderTab)
		Me.OptionsTabs.Controls.Add(Me.SliceTab)
		Me.OptionsTabs.ItemSize = New System.Drawing.Size(42, 18)
		Me.OptionsTabs.Location = New System.Drawing.Point(8, 9)
		Me.OptionsTabs.Name = "mstOptions"
		Me.OptionsTabs.SelectedIndex = 0
		Me.OptionsTabs.Size = New System.Drawing.Size(409, 209)
		Me.OptionsTabs.TabIndex = 0
		'
		'FolderTab
		'
		Me.FolderTab.Controls.Add(Me.WorkFolderGroup)
		Me.FolderTab.Controls.Add(Me.OutFolderGroup)
		Me.FolderTab.Location = New System.Drawing.Point(4, 22)
		Me.FolderTab.Name = "TabPage0"
		Me.FolderTab.Size = New System.Drawing.Size(401, 183)
		Me.FolderTab.TabIndex = 0
		Me.FolderTab.Text = "フォルダ"
		'
		'WorkFolderGroup
		'
		Me.WorkFolderGroup.BackColor = System.Drawing.SystemColors.Control
		Me.WorkFolderGroup.Controls.Add(Me.WorkFolderBox)
		Me.WorkFolderGroup.Controls.Add(Me.WorkFolderButton)
		Me.WorkFolderGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.WorkFolderGroup.Location = New System.Drawing.Point(8, 32)
		Me.WorkFolderGroup.Name = "FraWorkFolder"
		Me.WorkFolderGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.WorkFolderGroup.Size = New System.Drawing.Size(384, 44)
		Me.WorkFolderGroup.TabIndex = 1
		Me.WorkFolderGroup.TabStop = False
		Me.WorkFolderGroup.Text = "作業フォルダ(&W)"
		'
		'WorkFolderBox
		'
		Me.WorkFolderBox.AcceptsReturn = True
		Me.WorkFolderBox.BackColor = System.Drawing.SystemColors.Window
		Me.WorkFolderBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.WorkFolderBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.WorkFolderBox.Location = New System.Drawing.Point(8, 16)
		Me.WorkFolderBox.MaxLength = 0
		Me.WorkFolderBox.Name = "txtWorkFolder"
		Me.WorkFolderBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.WorkFolderBox.Size = New System.Drawing.Size(328, 19)
		Me.WorkFolderBox.TabIndex = 1
		Me.SplitToolTip.SetToolTip(Me.WorkFolderBox, "作業フォルダを入力します")
		'
		'WorkFolderButton
		'
		Me.WorkFolderButton.BackColor = System.Drawing.SystemColors.Control
		Me.WorkFolderButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.WorkFolderButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.WorkFolderButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.WorkFolderButton.Location = New System.Drawing.Point(342, 14)
		Me.WorkFolderButton.Name = "cmdWorkFolder"
		Me.WorkFolderButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.WorkFolderButton.Size = New System.Drawing.Size(34, 22)
		Me.WorkFolderButton.TabIndex = 2
		Me.WorkFolderButton.Text = "..." & vbCrLf
		Me.SplitToolTip.SetToolTip(Me.WorkFolderButton, "作業フォルダを参照します")
		Me.WorkFolderButton.UseVisualStyleBackColor = True
		'
		'OutFolderGroup
		'
		Me.OutFolderGroup.BackColor = System.Drawing.SystemColors.Control
		Me.OutFolderGroup.Controls.Add(Me.OutFolderBox)
		Me.OutFolderGroup.Controls.Add(Me.OutFolderButton)
		Me.OutFolderGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OutFolderGroup.Location = New System.Drawing.Point(8, 104)
		Me.OutFolderGroup.Name = "FraOutFolder"
		Me.OutFolderGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OutFolderGroup.Size = New System.Drawing.Size(384, 45)
		Me.OutFolderGroup.TabIndex = 3
		Me.OutFolderGroup.TabStop = False
		Me.OutFolderGroup.Text = "出力フォルダ(&O)"
		'
		'OutFolderBox
		'
		Me.OutFolderBox.AcceptsReturn = True
		Me.OutFolderBox.BackColor = System.Drawing.SystemColors.Window
		Me.OutFolderBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.OutFolderBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.OutFolderBox.Location = New System.Drawing.Point(8, 16)
		Me.OutFolderBox.MaxLength = 0
		Me.OutFolderBox.Name = "txtOutFolder"
		Me.OutFolderBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OutFolderBox.Size = New System.Drawing.Size(328, 19)
		Me.OutFolderBox.TabIndex = 3
		Me.SplitToolTip.SetToolTip(Me.OutFolderBox, "出力フォルダを入力します")
		'
		'OutFolderButton
		'
		Me.OutFolderButton.BackColor = System.Drawing.SystemColors.Control
		Me.OutFolderButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OutFolderButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.OutFolderButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OutFolderButton.Location = New System.Drawing.Point(342, 14)
		Me.OutFolderButton.Name = "cmdOutFolder"
		Me.OutFolderButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OutFolderButton.Size = New System.Drawing.Size(34, 23)
		Me.OutFolderButton.TabIndex = 4
		Me.OutFolderButton.Text = "..."
		Me.SplitToolTip.SetToolTip(Me.OutFolderButton, "出力フォルダを参照します")
		Me.OutFolderButton.UseVisualStyleBackColor = True
		'
		'SliceTab
		'
		Me.SliceTab.Controls.Add(Me.SliceGroup)
		Me.SliceTab.Location = New System.Drawing.Point(4, 22)
		Me.SliceTab.Name = "TabPage1"
		Me.SliceTab.Size = New System.Drawing.Size(401, 183)
		Me.SliceTab.TabIndex = 1
		Me.SliceTab.Text = "編集処理"
		Me.SliceTab.Visible = False
		'
		'SliceGroup
		'
		Me.SliceGroup.BackColor = System.Drawing.SystemColors.Control
		Me.SliceGroup.Controls.Add(Me.SliceVolumeTrack)
		Me.SliceGroup.Controls.Add(Me.SliceTimeTrack)
		Me.SliceGroup.Controls.Add(Me.SliceVolumeMaxLabel)
		Me.SliceGroup.Controls.Add(Me.SliceTimeMaxLabel)
		Me.SliceGroup.Controls.Add(Me.SliceVolumeMinLabel)
		Me.SliceGroup.Controls.Add(Me.SliceVolumeLabel)
		Me.SliceGroup.Controls.Add(Me.SliceTimeMinLabel)
		Me.SliceGroup.Controls.Add(Me.SliceTimeLabel)
		Me.SliceGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SliceGroup.Location = New System.Drawing.Point(8, 8)
		Me.SliceGroup.Name = "fraSlice"
		Me.SliceGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SliceGroup.Size = New System.Drawing.Size(384, 160)
		Me.SliceGroup.TabIndex = 14
		Me.SliceGroup.TabStop = False
		Me.SliceGroup.Text = "無音検出分割"
		'
		'SliceVolumeTrack
		'
		Me.SliceVolumeTrack.Location = New System.Drawing.Point(56, 104)
		Me.SliceVolumeTrack.Name = "trbSliceVol"
		Me.SliceVolumeTrack.Size = New System.Drawing.Size(272, 45)
		Me.SliceVolumeTrack.TabIndex = 17
		Me.SplitToolTip.SetToolTip(Me.SliceVolumeTrack, "無音と判定する音量を指定します")
		'
		'SliceTimeTrack
		'
		Me.SliceTimeTrack.Location = New System.Drawing.Point(56, 40)
		Me.SliceTimeTrack.Name = "trbSliceTime"
		Me.SliceTimeTrack.Size = New System.Drawing.Size(272, 45)
		Me.SliceTimeTrack.TabIndex = 16
		Me.SplitToolTip.SetToolTip(Me.SliceTimeTrack, "無音と判定する時間を指定します")
		'
		'SliceVolumeMaxLabel
		'
		Me.SliceVolumeMaxLabel.BackColor = System.Drawing.SystemColors.Control
		Me.SliceVolumeMaxLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.SliceVolumeMaxLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SliceVolumeMaxLabel.Location = New System.Drawing.Point(328, 112)
		Me.SliceVolumeMaxLabel.Name = "lblSliceVolMax"
		Me.SliceVolumeMaxLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SliceVolumeMaxLabel.Size = New System.Drawing.Size(40, 16)
		Me.SliceVolumeMaxLabel.TabIndex = 12
		Me.SliceVolumeMaxLabel.Text = "鈍感"
		Me.SliceVolumeMaxLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'SliceTimeMaxLabel
		'
		Me.SliceTimeMaxLabel.BackColor = System.Drawing.SystemColors.Control
		Me.SliceTimeMaxLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.SliceTimeMaxLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SliceTimeMaxLabel.Location = New System.Drawing.Point(328, 48)
		Me.SliceTimeMaxLabel.Name = "lblSliceTimeMax"
		Me.SliceTimeMaxLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SliceTimeMaxLabel.Size = New System.Drawing.Size(40, 16)
		Me.SliceTimeMaxLabel.TabIndex = 10
		Me.SliceTimeMaxLabel.Text = "長い"
		Me.SliceTimeMaxLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'SliceVolumeMinLabel
		'
		Me.SliceVolumeMinLabel.BackColor = System.Drawing.SystemColors.Control
		Me.SliceVolumeMinLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.SliceVolumeMinLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SliceVolumeMinLabel.Location = New System.Drawing.Point(16, 112)
		Me.SliceVolumeMinLabel.Name = "lblSliceVolMin"
		Me.SliceVolumeMinLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SliceVolumeMinLabel.Size = New System.Drawing.Size(40, 16)
		Me.SliceVolumeMinLabel.TabIndex = 11
		Me.SliceVolumeMinLabel.Text = "敏感"
		Me.SliceVolumeMinLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'SliceVolumeLabel
		'
		Me.SliceVolumeLabel.BackColor = System.Drawing.SystemColors.Control
		Me.SliceVolumeLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.SliceVolumeLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SliceVolumeLabel.Location = New System.Drawing.Point(16, 88)
		Me.SliceVolumeLabel.Name = "lblSliceVol"
		Me.SliceVolumeLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SliceVolumeLabel.Size = New System.Drawing.Size(352, 16)
		Me.SliceVolumeLabel.TabIndex = 15
		Me.SliceVolumeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'SliceTimeMinLabel
		'
		Me.SliceTimeMinLabel.BackColor = System.Drawing.SystemColors.Control
		Me.SliceTimeMinLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.SliceTimeMinLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SliceTimeMinLabel.Location = New System.Drawing.Point(16, 48)
		Me.SliceTimeMinLabel.Name = "lblSliceTimeMin"
		Me.SliceTimeMinLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SliceTimeMinLabel.Size = New System.Drawing.Size(40, 16)
		Me.SliceTimeMinLabel.TabIndex = 9
		Me.SliceTimeMinLabel.Text = "短い"
		Me.SliceTimeMinLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'SliceTimeLabel
		'
		Me.SliceTimeLabel.BackColor = System.Drawing.SystemColors.Control
		Me.SliceTimeLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.SliceTimeLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SliceTimeLabel.Location = New System.Drawing.Point(16, 24)
		Me.SliceTimeLabel.Name = "lblSliceTime"
		Me.SliceTimeLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SliceTimeLabel.Size = New System.Drawing.Size(352, 16)
		Me.SliceTimeLabel.TabIndex = 8
		Me.SliceTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'AbortButton
		'
		Me.AbortButton.BackColor = System.Drawing.SystemColors.Control
		Me.AbortButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.AbortButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.AbortButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.AbortButton.Location = New System.Drawing.Point(344, 224)
		Me.AbortButton.Name = "cmdCancel"
		Me.AbortButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.AbortButton.Size = New System.Drawing.Size(73, 25)
		Me.AbortButton.TabIndex = 15
		Me.AbortButton.Text = "ｷｬﾝｾﾙ"
		Me.AbortButton.UseVisualStyleBackColor = True
		'
		'ConfirmButton
		'
		Me.ConfirmButton.BackColor = System.Drawing.SystemColors.Control
		Me.ConfirmButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ConfirmButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ConfirmButton.Location = New System.Drawing.Point(264, 224)
		Me.ConfirmButton.Name = "cmdOK"
		Me.ConfirmButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ConfirmButton.Size = New System.Drawing.Size(73, 25)
		Me.ConfirmButton.TabIndex = 14
		Me.ConfirmButton.Text = "OK"
		Me.ConfirmButton.UseVisualStyleBackColor = True
		'
		'OptionsForm
		'
		Me.AcceptButton = Me.ConfirmButton
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.CancelButton = Me.AbortButton
		Me.ClientSize = New System.Drawing.Size(426, 255)
		Me.Controls.Add(Me.OptionsTabs)
		Me.Controls.Add(Me.AbortButton)
		Me.Controls.Add(Me.ConfirmButton)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmOption"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "オプション"
		Me.OptionsTabs.ResumeLayout(False)
		Me.FolderTab.ResumeLayout(False)
		Me.WorkFolderGroup.ResumeLayout(False)
		Me.WorkFolderGroup.PerformLayout()
		Me.OutFolderGroup.ResumeLayout(False)
		Me.OutFolderGroup.PerformLayout()
		Me.SliceTab.ResumeLayout(False)
		Me.SliceGroup.ResumeLayout(False)
		Me.SliceGroup.PerformLayout()
		CType(Me.SliceVolumeTrack, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.SliceTimeTrack, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
End Class
End Namespace
