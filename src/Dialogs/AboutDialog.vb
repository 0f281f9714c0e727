' Shows an about dialog with the product name and version, plus two link labels that open a home
' page and start a new mail message. The load handler fills the labels from the constants below
' and from the application's product version. The link handlers reuse the same constants, so the
' text shown and the target opened always match. Every handler catches any exception and shows
' only its message in an error box with an empty caption.
Namespace Dialogs
Public Class AboutDialog
    Private Const HOME_PAGE_URL As String = "https://www.audio-tool.example"
    Private Const MAIL_ADDRESS As String = "support@audio-tool.example"
    ''' <summary>
    ''' Put in front of MAIL_ADDRESS in MailLink_LinkClicked to build a mailto URI.
    ''' </summary>
    Private Const MAIL_TO As String = "mailto:"
    '*********************************************
    'コンストラクタ
    '*********************************************
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    '*********************************************
    'フォームロード
    '*********************************************
    Private Sub AboutDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' HTMLリンクの設定
            Me.HomePageLink.Text = HOME_PAGE_URL
            Me.MailLink.Text = MAIL_ADDRESS
            ' バージョン情報ラベルの設定
            Dim version As String() = Application.ProductVersion.Split(CChar("."))
            Dim vMajor As String = version(0)
            Dim vMinor As String = version(1)
            Dim vBuild As String = version(2)
            Dim vRevision As String = version(3)
            Me.VersionLabel.Text = Application.ProductName + " " + vMajor + "." + vMinor + vBuild
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, String.Empty, _
                        System.Windows.Forms.MessageBoxButtons.OK, _
                        System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub
    '*********************************************
    '終了ボタン押下処理
    '*********************************************
    Private Sub CloseButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CloseButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, String.Empty, _
                        System.Windows.Forms.MessageBoxButtons.OK, _
                        System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub
    '*********************************************
    'HPへのクリック
    '*********************************************
    Private Sub HomePageLink_LinkClicked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HomePageLink.LinkClicked
        Try
            ' HTMLリンク先にジャンプする
            Process.Start(HOME_PAGE_URL)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, String.Empty, _
                System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub
    '*********************************************
    'Mailへのクリック
    '*********************************************
    Private Sub MailLink_LinkClicked(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles MailLink.LinkClicked
        Try
            ' メーラを起動してメールを作成
            Process.Start(MAIL_TO & MAIL_ADDRESS)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, String.Empty, _
                System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub
End Class
End Namespace
