Namespace Dialogs
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    'フォームは、コンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Public WithEvents MenuFileExit As System.Windows.Forms.MenuItem
    Public WithEvents MenuFile As System.Windows.Forms.MenuItem
    Public WithEvents MenuReserveChange As System.Windows.Forms.MenuItem
    Public WithEvents MenuReserveDelete As System.Windows.Forms.MenuItem
    Public WithEvents MenuLine2 As System.Windows.Forms.MenuItem
    Public WithEvents MenuReserve As System.Windows.Forms.MenuItem
    Public WithEvents MenuShowReserve As System.Windows.Forms.MenuItem
    Public WithEvents MenuShowLog As System.Windows.Forms.MenuItem
    Public WithEvents MenuShowWorkFolder As System.Windows.Forms.MenuItem
    Public WithEvents MenuShowOutFolder As System.Windows.Forms.MenuItem
    Public WithEvents MenuShow As System.Windows.Forms.MenuItem
    Public WithEvents MenuToolTimeSet As System.Windows.Forms.MenuItem
    Public WithEvents MenuLine3 As System.Windows.Forms.MenuItem
    Public WithEvents MenuToolOption As System.Windows.Forms.MenuItem
    Public WithEvents MenuTool As System.Windows.Forms.MenuItem
    Public WithEvents MenuHelpContents As System.Windows.Forms.MenuItem
    Public WithEvents MenuHelpAbout As System.Windows.Forms.MenuItem
    Public WithEvents MenuHelp As System.Windows.Forms.MenuItem
    Public MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents RightPanel As System.Windows.Forms.Panel
    Friend WithEvents ReserveLabel As System.Windows.Forms.Label
    Friend WithEvents LogViewLabel As System.Windows.Forms.Label
    Friend WithEvents WorkFolderLabel As System.Windows.Forms.Label
    Friend WithEvents OutFolderLabel As System.Windows.Forms.Label
    Public WithEvents MenuLine5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLine4 As System.Windows.Forms.MenuItem
    Public WithEvents MenuReserveAdd As System.Windows.Forms.MenuItem
    Friend WithEvents MainTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Public WithEvents MenuReserveExecEnd As System.Windows.Forms.MenuItem
    Friend WithEvents MenuReserveExecNone As System.Windows.Forms.MenuItem
    Friend WithEvents MenuReserveExecPowerOff As System.Windows.Forms.MenuItem
    Friend WithEvents MenuReserveExecStandby As System.Windows.Forms.MenuItem
    Friend WithEvents MenuReserveExecHibernation As System.Windows.Forms.MenuItem
    Friend WithEvents FileView As FileViewer.FileView
    Friend WithEvents ReserveView As AudioRecording.ReserveForm
    Friend WithEvents LogView As LogViewer.LogView
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents StatusPanel As System.Windows.Forms.StatusBarPanel
    Friend WithEvents SyncWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents MenuToolPlayDevice As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolRecDevice As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelpLicense As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuFile = New System.Windows.Forms.MenuItem
        Me.MenuFileExit = New System.Windows.Forms.MenuItem
        Me.MenuReserve = New System.Windows.Forms.MenuItem
        Me.MenuReserveAdd = New System.Windows.Forms.MenuItem
        Me.MenuReserveChange = New System.Windows.Forms.MenuItem
        Me.MenuReserveDelete = New System.Windows.Forms.MenuItem
        Me.MenuLine2 = New System.Windows.Forms.MenuItem
        Me.MenuReserveExecEnd = New System.Windows.Forms.MenuItem
        Me.MenuReserveExecNone = New System.Windows.Forms.MenuItem
        Me.MenuReserveExecPowerOff = New System.Windows.Forms.MenuItem
        Me.MenuReserveExecStandby = New System.Windows.Forms.MenuItem
        Me.MenuReserveExecHibernation = New System.Windows.Forms.MenuItem
        Me.MenuShow = New System.Windows.Forms.MenuItem
        Me.MenuShowReserve = New System.Windows.Forms.MenuItem
        Me.MenuShowLog = New System.Windows.Forms.MenuItem
        Me.MenuShowWorkFolder = New System.Windows.Forms.MenuItem
        Me.MenuShowOutFolder = New System.Windows.Forms.MenuItem
        Me.MenuTool = New System.Windows.Forms.MenuItem
        Me.MenuToolPlayDevice = New System.Windows.Forms.MenuItem
        Me.MenuToolRecDevice = New System.Windows.Forms.MenuItem
        Me.MenuLine3 = New System.Windows.Forms.MenuItem
        Me.MenuToolTimeSet = New System.Windows.Forms.MenuItem
        Me.MenuLine4 = New System.Windows.Forms.MenuItem
        Me.MenuToolOption = New System.Windows.Forms.MenuItem
        Me.MenuHelp = New System.Windows.Forms.MenuItem
        Me.MenuHelpContents = New System.Windows.Forms.MenuItem
        Me.MenuLine5 = New System.Windows.Forms.MenuItem
        Me.MenuHelpLicense = New System.Windows.Forms.MenuItem
        Me.MenuHelpAbout = New System.Windows.Forms.MenuItem
        Me.LeftPanel = New System.Windows.Forms.Panel
        Me.OutFolderLabel = New System.Windows.Forms.Label
        Me.WorkFolderLabel = New System.Windows.Forms.Label
        Me.LogViewLabel = New System.Windows.Forms.Label
        Me.ReserveLabel = New System.Windows.Forms.Label
        Me.RightPanel = New System.Windows.Forms.Panel
        Me.MainTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.BottomPanel = New System.Windows.Forms.Panel
        Me.StatusBar = New System.Windows.Forms.StatusBar
        Me.StatusPanel = New System.Windows.Forms.StatusBarPanel
        Me.SyncWorker = New System.ComponentModel.BackgroundWorker
        Me.ReserveView = New AudioRecording.ReserveForm
        Me.FileView = New FileViewer.FileView
        Me.LogView = New LogViewer.LogView
        Me.LeftPanel.SuspendLayout()
        Me.RightPanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        CType(Me.StatusPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFile, Me.MenuReserve, Me.MenuShow, Me.MenuTool, Me.MenuHelp})
        '
        'MenuFile
        '
        Me.MenuFile.Index = 0
        Me.MenuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFileExit})
        Me.MenuFile.Text = "ファイル(&F)"
        '
        'MenuFileExit
        '
        Me.MenuFileExit.Index = 0
        Me.MenuFileExit.Text = "終了(&X)"
        '
        'MenuReserve
        '
        Me.MenuReserve.Index = 1
        Me.MenuReserve.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuReserveAdd, Me.MenuReserveChange, Me.MenuReserveDelete, Me.MenuLine2, Me.MenuReserveExecEnd})
        Me.MenuReserve.Text = "予約(&R)"
        '
        'MenuReserveAdd
        '
        Me.MenuReserveAdd.Index = 0
        Me.MenuReserveAdd.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.MenuReserveAdd.Text = "登録(&E)..."
        '
        'MenuReserveChange
        '
        Me.MenuReserveChange.Index = 1
        Me.MenuReserveChange.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MenuReserveChange.Text = "変更(&S)..."
        '
        'MenuReserveDelete
        '
        Me.MenuReserveDelete.Index = 2
        Me.MenuReserveDelete.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.MenuReserveDelete.Text = "削除(&D)..."
        '
        'MenuLine2
        '
        Me.MenuLine2.Index = 3
        Me.MenuLine2.Text = "-"
        '
        'MenuReserveExecEnd
        '
        Me.MenuReserveExecEnd.Index = 4
        Me.MenuReserveExecEnd.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuReserveExecNone, Me.MenuReserveExecPowerOff, Me.MenuReserveExecStandby, Me.MenuReserveExecHibernation})
        Me.MenuReserveExecEnd.Text = "録音/編集後の処理(&F)"
        '
        'MenuReserveExecNone
        '
        Me.MenuReserveExecNone.Index = 0
        Me.MenuReserveExecNone.Text = "処理なし(&N)"
        '
        'MenuReserveExecPowerOff
        '
        Me.MenuReserveExecPowerOff.Index = 1
        Me.MenuReserveExecPowerOff.Text = "電源を切る(&U)"
        '
        'MenuReserveExecStandby
        '
        Me.MenuReserveExecStandby.Index = 2
        Me.MenuReserveExecStandby.Text = "スタンバイ(&S)"
        '
        'MenuReserveExecHibernation
        '
        Me.MenuReserveExecHibernation.Index = 3
        Me.MenuReserveExecHibernation.Text = "休止状態(&H)"
        '
        'MenuShow
        '
        Me.MenuShow.Index = 2
        Me.MenuShow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuShowReserve, Me.MenuShowLog, Me.MenuShowWorkFolder, Me.MenuShowOutFolder})
        Me.MenuShow.Text = "表示(&V)"
        '
        'MenuShowReserve
        '
        Me.MenuShowReserve.Checked = True
        Me.MenuShowReserve.Index = 0
        Me.MenuShowReserve.Text = "予約一覧(&R)"
        '
        'MenuShowLog
        '
        Me.MenuShowLog.Index = 1
        Me.MenuShowLog.Text = "作業記録(&L)"
        '
        'MenuShowWorkFolder
        '
        Me.MenuShowWorkFolder.Index = 2
        Me.MenuShowWorkFolder.Text = "作業フォルダ(&W)"
        '
        'MenuShowOutFolder
        '
        Me.MenuShowOutFolder.Index = 3
        Me.MenuShowOutFolder.Text = "出力フォルダ(&O)"
        '
        'MenuTool
        '
        Me.MenuTool.Index = 3
        Me.MenuTool.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuToolPlayDevice, Me.MenuToolRecDevice, Me.MenuLine3, Me.MenuToolTimeSet, Me.MenuLine4, Me.MenuToolOption})
        Me.MenuTool.Text = "ツール(&T)"
        '
        'MenuToolPlayDevice
        '
        Me.MenuToolPlayDevice.Index = 0
        Me.MenuToolPlayDevice.Text = "再生デバイス(&P)..."
        '
        'MenuToolRecDevice
        '
        Me.MenuToolRecDevice.Index = 1
        Me.MenuToolRecDevice.Text = "録音デバイス(&R)..."
        '
        'MenuLine3
        '
        Me.MenuLine3.Index = 2
        Me.MenuLine3.Text = "-"
        '
        'MenuToolTimeSet
        '
        Me.MenuToolTimeSet.Index = 3
        Me.MenuToolTimeSet.Text = "インターネット日時合わせ(&I)..."
        '
        'MenuLine4
        '
        Me.MenuLine4.Index = 4
        Me.MenuLine4.Text = "-"
        '
        'MenuToolOption
        '
        Me.MenuToolOption.Index = 5
        Me.MenuToolOption.Text = "オプション(&O)..."
        '
        'MenuHelp
        '
        Me.MenuHelp.Index = 4
        Me.MenuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHelpContents, Me.MenuLine5, Me.MenuHelpLicense, Me.MenuHelpAbout})
        Me.MenuHelp.Text = "ヘルプ(&H)"
        '
        'MenuHelpContents
        '
        Me.MenuHelpContents.Index = 0
        Me.MenuHelpContents.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuHelpContents.Text = "目次(&C)..."
        '
        'MenuLine5
        '
        Me.MenuLine5.Index = 1
        Me.MenuLine5.Text = "-"
        '
        'MenuHelpLicense
        '
        Me.MenuHelpLicense.Index = 2
        Me.MenuHelpLicense.Text = "使用ライブラリについて(&E)..."
        '
        'MenuHelpAbout
        '
        Me.MenuHelpAbout.Index = 3
        Me.MenuHelpAbout.Text = "バージョン情報(&A)..."
        '
        'LeftPanel
        '
        Me.LeftPanel.BackgroundImage = CType(resources.GetObject("PnlMainLeft.BackgroundImage"), System.Drawing.Image)
        Me.LeftPanel.Controls.Add(Me.OutFolderLabel)
        Me.LeftPanel.Controls.Add(Me.WorkFolderLabel)
        Me.LeftPanel.Controls.Add(Me.LogViewLabel)
        Me.LeftPanel.Controls.Add(Me.ReserveLabel)
        Me.LeftPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.LeftPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftPanel.ForeColor = System.Drawing.Color.White
        Me.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftPanel.Name = "PnlMainLeft"
        Me.LeftPanel.Size = New System.Drawing.Size(104, 256)
        Me.LeftPanel.TabIndex = 8
        '
        'OutFolderLabel
        '
        Me.OutFolderLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OutFolderLabel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.OutFolderLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OutFolderLabel.Image = CType(resources.GetObject("LblOutFolder.Image"), System.Drawing.Image)
        Me.OutFolderLabel.Location = New System.Drawing.Point(8, 160)
        Me.OutFolderLabel.Name = "LblOutFolder"
        Me.OutFolderLabel.Size = New System.Drawing.Size(88, 32)
        Me.OutFolderLabel.TabIndex = 3
        Me.OutFolderLabel.Text = "出力ﾌｫﾙﾀﾞ"
        Me.OutFolderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip.SetToolTip(Me.OutFolderLabel, "出力フォルダを表示します")
        '
        'WorkFolderLabel
        '
        Me.WorkFolderLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.WorkFolderLabel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.WorkFolderLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.WorkFolderLabel.Image = CType(resources.GetObject("LblWorkFolder.Image"), System.Drawing.Image)
        Me.WorkFolderLabel.Location = New System.Drawing.Point(8, 112)
        Me.WorkFolderLabel.Name = "LblWorkFolder"
        Me.WorkFolderLabel.Size = New System.Drawing.Size(88, 32)
        Me.WorkFolderLabel.TabIndex = 2
        Me.WorkFolderLabel.Text = "作業ﾌｫﾙﾀﾞ"
        Me.WorkFolderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip.SetToolTip(Me.WorkFolderLabel, "作業フォルダを表示します")
        '
        'LogViewLabel
        '
        Me.LogViewLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LogViewLabel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LogViewLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LogViewLabel.Image = CType(resources.GetObject("LblLogView.Image"), System.Drawing.Image)
        Me.LogViewLabel.Location = New System.Drawing.Point(8, 64)
        Me.LogViewLabel.Name = "LblLogView"
        Me.LogViewLabel.Size = New System.Drawing.Size(88, 32)
        Me.LogViewLabel.TabIndex = 1
        Me.LogViewLabel.Text = "作業記録"
        Me.LogViewLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip.SetToolTip(Me.LogViewLabel, "作業記録を表示します")
        '
        'ReserveLabel
        '
        Me.ReserveLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ReserveLabel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ReserveLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReserveLabel.ForeColor = System.Drawing.Color.White
        Me.ReserveLabel.Image = CType(resources.GetObject("LblReserve.Image"), System.Drawing.Image)
        Me.ReserveLabel.Location = New System.Drawing.Point(8, 16)
        Me.ReserveLabel.Name = "LblReserve"
        Me.ReserveLabel.Size = New System.Drawing.Size(88, 32)
        Me.ReserveLabel.TabIndex = 0
        Me.ReserveLabel.Text = "予約一覧"
        Me.ReserveLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip.SetToolTip(Me.ReserveLabel, "予約一覧を表示します")
        '
        'RightPanel
        '
        Me.RightPanel.Controls.Add(Me.ReserveView)
        Me.RightPanel.Controls.Add(Me.FileView)
        Me.RightPanel.Controls.Add(Me.LogView)
        Me.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RightPanel.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RightPanel.ForeColor = System.Drawing.Color.Brown
        Me.RightPanel.Location = New System.Drawing.Point(104, 0)
        Me.RightPanel.Name = "PnlMainRight"
        Me.RightPanel.Size = New System.Drawing.Size(638, 232)
        Me.RightPanel.TabIndex = 10
        '
        'MainTimer
        '
        Me.MainTimer.Interval = 500
        '
        'BottomPanel
        '
        Me.BottomPanel.Controls.Add(Me.StatusBar)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(104, 232)
        Me.BottomPanel.Name = "PnlBottom"
        Me.BottomPanel.Size = New System.Drawing.Size(638, 24)
        Me.BottomPanel.TabIndex = 11
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 0)
        Me.StatusBar.Name = "StbMain"
        Me.StatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusPanel})
        Me.StatusBar.ShowPanels = True
        Me.StatusBar.Size = New System.Drawing.Size(638, 24)
        Me.StatusBar.TabIndex = 1
        '
        'StatusPanel
        '
        Me.StatusPanel.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.StatusPanel.Name = "StatusBarPanel1"
        Me.StatusPanel.Width = 9999
        '
        'ReserveView
        '
        Me.ReserveView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReserveView.Location = New System.Drawing.Point(0, 0)
        Me.ReserveView.Name = "RsvMain"
        Me.ReserveView.OutPath = Nothing
        Me.ReserveView.PowerMode = 0
        Me.ReserveView.Size = New System.Drawing.Size(638, 232)
        Me.ReserveView.SliceTime = 0.0!
        Me.ReserveView.SliceVolume = 0
        Me.ReserveView.TabIndex = 6
        Me.ReserveView.WorkPath = Nothing
        '
        'FileView
        '
        Me.FileView.AccessibleName = ""
        Me.FileView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FileView.Location = New System.Drawing.Point(0, 0)
        Me.FileView.Name = "FvwMain"
        Me.FileView.RootFolder = ""
        Me.FileView.Size = New System.Drawing.Size(638, 232)
        Me.FileView.TabIndex = 5
        '
        'LogView
        '
        Me.LogView.AutoScroll = True
        Me.LogView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogView.LogFilePath = Nothing
        Me.LogView.Location = New System.Drawing.Point(0, 0)
        Me.LogView.Name = "LogMain"
        Me.LogView.Size = New System.Drawing.Size(638, 232)
        Me.LogView.TabIndex = 7
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.ClientSize = New System.Drawing.Size(742, 256)
        Me.Controls.Add(Me.RightPanel)
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.LeftPanel)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.Brown
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(320, 240)
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "音華(オンカ)"
        Me.LeftPanel.ResumeLayout(False)
        Me.RightPanel.ResumeLayout(False)
        Me.BottomPanel.ResumeLayout(False)
        CType(Me.StatusPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
