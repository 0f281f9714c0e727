Namespace Dialogs
Public Class LicenseDialog
    Private Const GOGO_NOT_FOUND_MESSAGE As String = "gogo.dllが見つかりません" & vbCrLf & "MP3ファイルへ変換できません"
    Private Const GOGO_DLL_NAME As String = "gogo.dll "
    Private Const LAME_NOTICE As String = "LAMEおよび午後のこ～だを使用しています" & vbCrLf & "LAMEおよび午後のこ～だはLGPL2です" & vbCrLf & "ソースが入手できる場所はhttp://www.marinecat.netです"

    ''' <summary>
    ''' InitializeComponent must run before the AddHandler call, because it creates CloseButton,
    ''' which would otherwise still be Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The button has no DialogResult and the form has no Accept or Cancel button, so closing
        ' relies on this handler.
        AddHandler CloseButton.Click, AddressOf CloseButton_Click
    End Sub

    Private Sub LicenseDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

        Catch ex As Exception
            ' A load error is shown in a modal error box with an empty caption instead of
            ' propagating, so the dialog still opens.
            System.Windows.Forms.MessageBox.Show(ex.Message, String.Empty, _
                                    System.Windows.Forms.MessageBoxButtons.OK, _
                                    System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only because the constructor attaches it.
    ''' </summary>
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

End Class
End Namespace
