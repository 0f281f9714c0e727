Namespace AudioRecording
Partial Public Class ReserveForm
    Inherits System.Windows.Forms.UserControl

#Region "コンポーネント デザイナ生成コード "

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ReserveToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents IconList As System.Windows.Forms.ImageList
    Friend WithEvents AddButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ChangeButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents SeparatorButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents BreakButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ListContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents SeparatorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents ReserveList As System.Windows.Forms.ListView
    Friend WithEvents ColumnStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnStart As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnEnd As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnQuality As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnSplit As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnAutoVolume As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnConvert As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnDeleteWave As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnId As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChangeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents BreakMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AddMenuItem As System.Windows.Forms.MenuItem

    Friend WithEvents RefreshWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents HeaderBox As System.Windows.Forms.GroupBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
#End Region

#Region "環境発行処理"
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)  'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReserveForm))
        Me.ReserveToolBar = New System.Windows.Forms.ToolBar
        Me.AddButton = New System.Windows.Forms.ToolBarButton
        Me.ChangeButton = New System.Windows.Forms.ToolBarButton
        Me.DeleteButton = New System.Windows.Forms.ToolBarButton
        Me.SeparatorButton = New System.Windows.Forms.ToolBarButton
        Me.BreakButton = New System.Windows.Forms.ToolBarButton
        Me.IconList = New System.Windows.Forms.ImageList(Me.components)
        Me.ListContextMenu = New System.Windows.Forms.ContextMenu
        Me.AddMenuItem = New System.Windows.Forms.MenuItem
        Me.ChangeMenuItem = New System.Windows.Forms.MenuItem
        Me.DeleteMenuItem = New System.Windows.Forms.MenuItem
        Me.SeparatorMenuItem = New System.Windows.Forms.MenuItem
        Me.BreakMenuItem = New System.Windows.Forms.MenuItem
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ReserveList = New System.Windows.Forms.ListView
        Me.ColumnStatus = New System.Windows.Forms.ColumnHeader
        Me.ColumnDate = New System.Windows.Forms.ColumnHeader
        Me.ColumnStart = New System.Windows.Forms.ColumnHeader
        Me.ColumnEnd = New System.Windows.Forms.ColumnHeader
        Me.ColumnTitle = New System.Windows.Forms.ColumnHeader
        Me.ColumnQuality = New System.Windows.Forms.ColumnHeader
        Me.ColumnSplit = New System.Windows.Forms.ColumnHeader
        Me.ColumnAutoVolume = New System.Windows.Forms.ColumnHeader
        Me.ColumnConvert = New System.Windows.Forms.ColumnHeader
        Me.ColumnDeleteWave = New System.Windows.Forms.ColumnHeader
        Me.ColumnId = New System.Windows.Forms.ColumnHeader
        Me.HeaderBox = New System.Windows.Forms.GroupBox
        Me.RefreshWorker = New System.ComponentModel.BackgroundWorker
        Me.SuspendLayout()
        '
        'ReserveToolBar
        '
        Me.ReserveToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.AddButton, Me.ChangeButton, Me.DeleteButton, Me.SeparatorButton, Me.BreakButton})
        Me.ReserveToolBar.DropDownArrows = True
        Me.ReserveToolBar.ImageList = Me.IconList
        Me.ReserveToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ReserveToolBar.Name = "tlbReserve"
        Me.ReserveToolBar.ShowToolTips = True
        Me.ReserveToolBar.Size = New System.Drawing.Size(458, 28)
        Me.ReserveToolBar.TabIndex = 0
        Me.ReserveToolBar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'AddButton
        '
        Me.AddButton.ImageIndex = 0
        Me.AddButton.Name = "tbbAddition"
        Me.AddButton.Text = "登録"
        Me.AddButton.ToolTipText = "予約を登録します"
        '
        'ChangeButton
        '
        Me.ChangeButton.ImageIndex = 1
        Me.ChangeButton.Name = "tbbChange"
        Me.ChangeButton.Text = "変更"
        Me.ChangeButton.ToolTipText = "予約を変更します"
        '
        'DeleteButton
        '
        Me.DeleteButton.ImageIndex = 2
        Me.DeleteButton.Name = "tbbDelete"
        Me.DeleteButton.Text = "削除"
        Me.DeleteButton.ToolTipText = "予約を削除します"
        '
        'SeparatorButton
        '
        Me.SeparatorButton.Name = "ToolBarButton1"
        Me.SeparatorButton.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BreakButton
        '
        Me.BreakButton.ImageIndex = 3
        Me.BreakButton.Name = "tbbBreak"
        Me.BreakButton.Text = "録音/編集中止"
        Me.BreakButton.ToolTipText = "録音または編集を中止します"
        '
        'IconList
        '
        Me.IconList.ImageStream = CType(resources.GetObject("ilsReserve.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconList.TransparentColor = System.Drawing.Color.Transparent
        Me.IconList.Images.SetKeyName(0, "")
        Me.IconList.Images.SetKeyName(1, "")
        Me.IconList.Images.SetKeyName(2, "")
        Me.IconList.Images.SetKeyName(3, "")
        '
        'ListContextMenu
        '
        Me.ListContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AddMenuItem, Me.ChangeMenuItem, Me.DeleteMenuItem, Me.SeparatorMenuItem, Me.BreakMenuItem})
        '
        'AddMenuItem
        '
        Me.AddMenuItem.Index = 0
        Me.AddMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.AddMenuItem.Text = "登録(&E)..."
        '
        'ChangeMenuItem
        '
        Me.ChangeMenuItem.Index = 1
        Me.ChangeMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.ChangeMenuItem.Text = "変更(&S)..."
        '
        'DeleteMenuItem
        '
        Me.DeleteMenuItem.Index = 2
        Me.DeleteMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.DeleteMenuItem.Text = "削除(&D)..."
        '
        'SeparatorMenuItem
        '
        Me.SeparatorMenuItem.Index = 3
        Me.SeparatorMenuItem.Text = "-"
        '
        'BreakMenuItem
        '
        Me.BreakMenuItem.Index = 4
        Me.BreakMenuItem.Text = "録音/編集中止(&B)"
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Interval = 1000
        '
        'ReserveList
        '
        Me.ReserveList.AutoArrange = False
        Me.ReserveList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ReserveList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnStatus, Me.ColumnDate, Me.ColumnStart, Me.ColumnEnd, Me.ColumnTitle, Me.ColumnQuality, Me.ColumnSplit, Me.ColumnAutoVolume, Me.ColumnConvert, Me.ColumnDeleteWave, Me.ColumnId})
        Me.ReserveList.ContextMenu = Me.ListContextMenu
        Me.ReserveList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReserveList.FullRowSelect = True
        Me.ReserveList.GridLines = True
        Me.ReserveList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ReserveList.HideSelection = False
        Me.ReserveList.Location = New System.Drawing.Point(0, 28)
        Me.ReserveList.Name = "lvwReserve"
        Me.ReserveList.Size = New System.Drawing.Size(458, 314)
        Me.ReserveList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ReserveList.TabIndex = 3
        Me.ReserveList.UseCompatibleStateImageBehavior = False
        Me.ReserveList.View = System.Windows.Forms.View.Details
        '
        'ColumnStatus
        '
        Me.ColumnStatus.Text = "状態"
        Me.ColumnStatus.Width = 156
        '
        'ColumnDate
        '
        Me.ColumnDate.Text = "日付"
        Me.ColumnDate.Width = 180
        '
        'ColumnStart
        '
        Me.ColumnStart.Text = "開始"
        '
        'ColumnEnd
        '
        Me.ColumnEnd.Text = "終了"
        '
        'ColumnTitle
        '
        Me.ColumnTitle.Text = "題名"
        Me.ColumnTitle.Width = 120
        '
        'ColumnQuality
        '
        Me.ColumnQuality.Text = "音質"
        Me.ColumnQuality.Width = 140
        '
        'ColumnSplit
        '
        Me.ColumnSplit.Text = "ファイル分割"
        Me.ColumnSplit.Width = 160
        '
        'ColumnAutoVolume
        '
        Me.ColumnAutoVolume.Text = "音量自動調節"
        Me.ColumnAutoVolume.Width = 100
        '
        'ColumnConvert
        '
        Me.ColumnConvert.Text = "ファイル変換"
        Me.ColumnConvert.Width = 160
        '
        'ColumnDeleteWave
        '
        Me.ColumnDeleteWave.Text = "WAVEファイル削除"
        Me.ColumnDeleteWave.Width = 136
        '
        'ColumnId
        '
        Me.ColumnId.Width = 0
        '
        'HeaderBox
        '
        Me.HeaderBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderBox.Location = New System.Drawing.Point(0, 28)
        Me.HeaderBox.Name = "GroupBox1"
        Me.HeaderBox.Size = New System.Drawing.Size(458, 2)
        Me.HeaderBox.TabIndex = 4
        Me.HeaderBox.TabStop = False
        '
        'ReserveForm
        '
        Me.Controls.Add(Me.HeaderBox)
        Me.Controls.Add(Me.ReserveList)
        Me.Controls.Add(Me.ReserveToolBar)
        Me.Name = "frmReserve"
        Me.Size = New System.Drawing.Size(458, 342)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
