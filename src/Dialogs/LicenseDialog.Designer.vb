Namespace Dialogs
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseDialog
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseDialog))
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SeparatorLine = New System.Windows.Forms.GroupBox()
        Me.LicenseTabs = New System.Windows.Forms.TabControl()
        Me.NAudioTabPage = New System.Windows.Forms.TabPage()
        Me.NAudioLameTabPage = New System.Windows.Forms.TabPage()
        Me.LameLicenseBox = New System.Windows.Forms.TextBox()
        Me.LameNoticeBox = New System.Windows.Forms.TextBox()
        Me.NAudioLicenseBox = New System.Windows.Forms.TextBox()
        Me.NAudioNoticeBox = New System.Windows.Forms.TextBox()
        Me.LicenseTabs.SuspendLayout()
        Me.NAudioTabPage.SuspendLayout()
        Me.NAudioLameTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(335, 281)
        Me.CloseButton.Name = "cmdClose"
        Me.CloseButton.Size = New System.Drawing.Size(114, 35)
        Me.CloseButton.TabIndex = 2
        Me.CloseButton.Text = "OK"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'SeparatorLine
        '
        Me.SeparatorLine.Location = New System.Drawing.Point(12, 272)
        Me.SeparatorLine.Name = "fraLine"
        Me.SeparatorLine.Size = New System.Drawing.Size(437, 3)
        Me.SeparatorLine.TabIndex = 8
        Me.SeparatorLine.TabStop = False
        '
        'LicenseTabs
        '
        Me.LicenseTabs.Controls.Add(Me.NAudioTabPage)
        Me.LicenseTabs.Controls.Add(Me.NAudioLameTabPage)
        Me.LicenseTabs.Location = New System.Drawing.Point(12, 12)
        Me.LicenseTabs.Name = "TabLicence"
        Me.LicenseTabs.SelectedIndex = 0
        Me.LicenseTabs.Size = New System.Drawing.Size(440, 254)
        Me.LicenseTabs.TabIndex = 9
        '
        'NAudioTabPage
        '
        Me.NAudioTabPage.Controls.Add(Me.NAudioLicenseBox)
        Me.NAudioTabPage.Controls.Add(Me.NAudioNoticeBox)
        Me.NAudioTabPage.Location = New System.Drawing.Point(4, 22)
        Me.NAudioTabPage.Name = "TabPageNAudio"
        Me.NAudioTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.NAudioTabPage.Size = New System.Drawing.Size(432, 228)
        Me.NAudioTabPage.TabIndex = 0
        Me.NAudioTabPage.Text = "NAudio"
        Me.NAudioTabPage.UseVisualStyleBackColor = True
        '
        'NAudioLameTabPage
        '
        Me.NAudioLameTabPage.Controls.Add(Me.LameLicenseBox)
        Me.NAudioLameTabPage.Controls.Add(Me.LameNoticeBox)
        Me.NAudioLameTabPage.Location = New System.Drawing.Point(4, 22)
        Me.NAudioLameTabPage.Name = "TabPageNAudioLame"
        Me.NAudioLameTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.NAudioLameTabPage.Size = New System.Drawing.Size(432, 228)
        Me.NAudioLameTabPage.TabIndex = 1
        Me.NAudioLameTabPage.Text = "Naudio.Lame"
        Me.NAudioLameTabPage.UseVisualStyleBackColor = True
        '
        'LameLicenseBox
        '
        Me.LameLicenseBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LameLicenseBox.Location = New System.Drawing.Point(3, 43)
        Me.LameLicenseBox.Multiline = True
        Me.LameLicenseBox.Name = "TextBox2"
        Me.LameLicenseBox.ReadOnly = True
        Me.LameLicenseBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LameLicenseBox.Size = New System.Drawing.Size(426, 182)
        Me.LameLicenseBox.TabIndex = 4
        Me.LameLicenseBox.Text = resources.GetString("TextBox2.Text")
        '
        'LameNoticeBox
        '
        Me.LameNoticeBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.LameNoticeBox.Location = New System.Drawing.Point(3, 3)
        Me.LameNoticeBox.Multiline = True
        Me.LameNoticeBox.Name = "TextBox1"
        Me.LameNoticeBox.ReadOnly = True
        Me.LameNoticeBox.Size = New System.Drawing.Size(426, 40)
        Me.LameNoticeBox.TabIndex = 3
        Me.LameNoticeBox.Text = "音華(オンカ)はNAudio.Lameを使用しています。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NAudio.LameはMIT Licens" & _
    "eです。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'NAudioLicenseBox
        '
        Me.NAudioLicenseBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NAudioLicenseBox.Location = New System.Drawing.Point(3, 43)
        Me.NAudioLicenseBox.Multiline = True
        Me.NAudioLicenseBox.Name = "TxtNAudioLameLicense"
        Me.NAudioLicenseBox.ReadOnly = True
        Me.NAudioLicenseBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.NAudioLicenseBox.Size = New System.Drawing.Size(426, 182)
        Me.NAudioLicenseBox.TabIndex = 3
        Me.NAudioLicenseBox.Text = resources.GetString("TxtNAudioLameLicense.Text")
        '
        'NAudioNoticeBox
        '
        Me.NAudioNoticeBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.NAudioNoticeBox.Location = New System.Drawing.Point(3, 3)
        Me.NAudioNoticeBox.Multiline = True
        Me.NAudioNoticeBox.Name = "TxtNAudioLame"
        Me.NAudioNoticeBox.ReadOnly = True
        Me.NAudioNoticeBox.Size = New System.Drawing.Size(426, 40)
        Me.NAudioNoticeBox.TabIndex = 2
        Me.NAudioNoticeBox.Text = "音華(オンカ)はNAudioを使用しています。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NAudioはMIT Licenseです。"
        '
        'LicenseDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 331)
        Me.Controls.Add(Me.LicenseTabs)
        Me.Controls.Add(Me.SeparatorLine)
        Me.Controls.Add(Me.CloseButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicense"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "使用ライブラリについて"
        Me.LicenseTabs.ResumeLayout(False)
        Me.NAudioTabPage.ResumeLayout(False)
        Me.NAudioTabPage.PerformLayout()
        Me.NAudioLameTabPage.ResumeLayout(False)
        Me.NAudioLameTabPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents SeparatorLine As System.Windows.Forms.GroupBox
    Friend WithEvents LicenseTabs As System.Windows.Forms.TabControl
    Friend WithEvents NAudioTabPage As System.Windows.Forms.TabPage
    Friend WithEvents NAudioLameTabPage As System.Windows.Forms.TabPage
    Friend WithEvents LameLicenseBox As System.Windows.Forms.TextBox
    Friend WithEvents LameNoticeBox As System.Windows.Forms.TextBox
    Friend WithEvents NAudioLicenseBox As System.Windows.Forms.TextBox
    Friend WithEvents NAudioNoticeBox As System.Windows.Forms.TextBox
End Class
End Namespace
