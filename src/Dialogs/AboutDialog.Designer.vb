Namespace Dialogs
Partial Class AboutDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutDialog))
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.IconPictureBox = New System.Windows.Forms.PictureBox()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.HomePageLink = New System.Windows.Forms.LinkLabel()
        Me.MailLink = New System.Windows.Forms.LinkLabel()
        Me.HomePageLabel = New System.Windows.Forms.Label()
        Me.MailLabel = New System.Windows.Forms.Label()
        Me.SeparatorLine = New System.Windows.Forms.GroupBox()
        Me.CopyrightLabel = New System.Windows.Forms.Label()
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CloseButton.Location = New System.Drawing.Point(256, 112)
        Me.CloseButton.Name = "cmdClose"
        Me.CloseButton.Size = New System.Drawing.Size(88, 24)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "OK"
        '
        'IconPictureBox
        '
        Me.IconPictureBox.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.IconPictureBox.Location = New System.Drawing.Point(16, 16)
        Me.IconPictureBox.Name = "picIcon"
        Me.IconPictureBox.Size = New System.Drawing.Size(32, 32)
        Me.IconPictureBox.TabIndex = 1
        Me.IconPictureBox.TabStop = False
        '
        'VersionLabel
        '
        Me.VersionLabel.Location = New System.Drawing.Point(56, 16)
        Me.VersionLabel.Name = "lblVersion"
        Me.VersionLabel.Size = New System.Drawing.Size(96, 16)
        Me.VersionLabel.TabIndex = 2
        Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HomePageLink
        '
        Me.HomePageLink.Location = New System.Drawing.Point(128, 56)
        Me.HomePageLink.Name = "llbHomePage"
        Me.HomePageLink.Size = New System.Drawing.Size(216, 16)
        Me.HomePageLink.TabIndex = 3
        Me.HomePageLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MailLink
        '
        Me.MailLink.Location = New System.Drawing.Point(128, 72)
        Me.MailLink.Name = "llbMail"
        Me.MailLink.Size = New System.Drawing.Size(216, 16)
        Me.MailLink.TabIndex = 4
        Me.MailLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HomePageLabel
        '
        Me.HomePageLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HomePageLabel.Location = New System.Drawing.Point(56, 56)
        Me.HomePageLabel.Name = "lblHomePage"
        Me.HomePageLabel.Size = New System.Drawing.Size(72, 16)
        Me.HomePageLabel.TabIndex = 5
        Me.HomePageLabel.Text = "ホームページ"
        Me.HomePageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MailLabel
        '
        Me.MailLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MailLabel.Location = New System.Drawing.Point(56, 72)
        Me.MailLabel.Name = "lblMail"
        Me.MailLabel.Size = New System.Drawing.Size(72, 16)
        Me.MailLabel.TabIndex = 6
        Me.MailLabel.Text = "メール"
        Me.MailLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SeparatorLine
        '
        Me.SeparatorLine.Location = New System.Drawing.Point(8, 96)
        Me.SeparatorLine.Name = "fraLine"
        Me.SeparatorLine.Size = New System.Drawing.Size(336, 3)
        Me.SeparatorLine.TabIndex = 7
        Me.SeparatorLine.TabStop = False
        '
        'CopyrightLabel
        '
        Me.CopyrightLabel.Location = New System.Drawing.Point(56, 32)
        Me.CopyrightLabel.Name = "lblCopyRight"
        Me.CopyrightLabel.Size = New System.Drawing.Size(288, 16)
        Me.CopyrightLabel.TabIndex = 8
        Me.CopyrightLabel.Text = "Copyright(c) 2001-2021 Example Author All rights reserved."
        Me.CopyrightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AboutDialog
        '
        Me.AcceptButton = Me.CloseButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(354, 143)
        Me.Controls.Add(Me.CopyrightLabel)
        Me.Controls.Add(Me.SeparatorLine)
        Me.Controls.Add(Me.MailLabel)
        Me.Controls.Add(Me.HomePageLabel)
        Me.Controls.Add(Me.MailLink)
        Me.Controls.Add(Me.HomePageLink)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.IconPictureBox)
        Me.Controls.Add(Me.CloseButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "音華(オンカ)のバージョン情報"
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents IconPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents HomePageLink As System.Windows.Forms.LinkLabel
    Friend WithEvents MailLink As System.Windows.Forms.LinkLabel
    Friend WithEvents HomePageLabel As System.Windows.Forms.Label
    Friend WithEvents MailLabel As System.Windows.Forms.Label
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents SeparatorLine As System.Windows.Forms.GroupBox
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
End Class
End Namespace
