' Lets the user edit the settings for silence-based splitting: the working folder, the output
' folder, how long a silence must last and how quiet it must be. The caller assigns Settings
' before showing the form, and Load copies those values into the text boxes and track bars.
' Confirm validates both folders and, only when both pass, writes the control values back into
' mSettings and raises OptionsAccepted so the caller can read Settings. Abort closes without
' touching mSettings, and every close raises CloseRequested.
Namespace Dialogs
Public Class OptionsForm
    Inherits System.Windows.Forms.Form

#Region "定数"
    Private Const FORM_DESC0 As String = "作業フォルダを指定してください"
    Private Const FORM_DESC1 As String = "出力フォルダを指定してください"
    Private Const FORM_STR02 As String = "無音と判定する時間   ["
    Private Const FORM_STR03 As String = "秒]"
    Private Const FORM_STR04 As String = "無音と判定する音量   [音量全体の"
    Private Const FORM_STR05 As String = "%]"
    Private Const FORM_STR07 As String = "作業フォルダ"
    Private Const FORM_STR08 As String = "出力フォルダ"
    Private Const FORM_STR09 As String = "が存在しません"
    Private Const FORM_STR10 As String = "の末尾に'\'があります" & vbCrLf & "'\'を削除してください"
    Private Const FORM_STR11 As String = "の文字列が半角170文字を超えています"
    Private Const FORM_STR12 As String = "を指定していません"
    Private Const LEN_PATH As Short = 170 '許容されるパスの長さ

    Private Const STR_NONE_GET_DATA As String = "0.0"

    Private Const FORM_MIN_SLICE_TIME As Single = 0.2 '分割間隔の最小値（秒）
#End Region

#Region "変数"
    ''' <summary>
    ''' Committed values exchanged with the caller; SilenceVolume is a percentage of full volume
    ''' stored as a Byte.
    ''' </summary>
    Public Structure SplitSettings
        Dim WorkFolderPath As String
        Dim OutputFolderPath As String
        Dim SilenceSeconds As Single
        Dim SilenceVolume As Byte
    End Structure
    ''' <summary>
    ''' Working copy of the two slider values, with the volume held as Integer to match
    ''' TrackBar.Value.
    ''' </summary>
    Friend Structure SliceDraft
        Dim SilenceSeconds As Single
        Dim SilenceVolume As Integer
    End Structure

    Private mSettings As SplitSettings
    Private mDraft As SliceDraft
#End Region

#Region "イベント"
    Public Delegate Sub AcceptedHandler()
    Public Delegate Sub CloseRequestedHandler()

    Public Event OptionsAccepted As AcceptedHandler
    Public Event CloseRequested As CloseRequestedHandler
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' SplitSettings is a structure, so Get returns a copy; a caller must assign a whole modified
    ''' structure back for a change to take effect.
    ''' </summary>
    Public Property Settings() As SplitSettings
        Get
            Settings = mSettings
        End Get
        Set(value As SplitSettings)
            mSettings = value
        End Set
    End Property
#End Region

#Region "イベントプロシージャ"
    Private Sub Form_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Try
            mDraft.SilenceSeconds = mSettings.SilenceSeconds
            mDraft.SilenceVolume = mSettings.SilenceVolume
            WorkFolderBox.Text = mSettings.WorkFolderPath
            OutFolderBox.Text = mSettings.OutputFolderPath
            ' The track bar counts steps of FORM_MIN_SLICE_TIME, so 1.0 second becomes position 5;
            ' a position outside the bar's Minimum..Maximum throws ArgumentOutOfRangeException,
            ' which is rethrown.
            SliceTimeTrack.Value = CInt(mDraft.SilenceSeconds / FORM_MIN_SLICE_TIME)
            SliceVolumeTrack.Value = mDraft.SilenceVolume
            ' Setting Value from code does not raise Scroll, so the handlers are called directly
            ' to fill the labels.
            SliceTimeTrack_Scroll(SliceTimeTrack, New System.EventArgs())
            SliceVolumeTrack_Scroll(SliceVolumeTrack, New System.EventArgs())
            Refresh()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Any exception thrown by a CloseRequested handler is swallowed here.
    ''' </summary>
    Private Sub Form_Closed(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Closed
        Try
            RaiseEvent CloseRequested()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WorkFolderButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles WorkFolderButton.Click
        Try
            Dim Folder As String = WorkFolderBox.Text
            ' The dialog opens at the current text; on Cancel, Folder keeps the old text, so the
            ' box is unchanged.
            Dim FBD As New FolderBrowserDialog With {
                .SelectedPath = WorkFolderBox.Text,
                .Description = FORM_DESC0
            }
            If FBD.ShowDialog() = DialogResult.OK Then
                Folder = FBD.SelectedPath
            End If
            WorkFolderBox.Text = Folder
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub OutFolderButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OutFolderButton.Click
        Try
            Dim Folder As String = OutFolderBox.Text
            Dim FBD As New FolderBrowserDialog With {
                .SelectedPath = OutFolderBox.Text,
                .Description = FORM_DESC1
            }
            If FBD.ShowDialog() = DialogResult.OK Then
                Folder = FBD.SelectedPath
            End If
            OutFolderBox.Text = Folder
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ConfirmButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ConfirmButton.Click
        Try
            Dim StrInp As String = WorkFolderBox.Text
            StrInp = Trim(StrInp)
            Dim StrOut As String = OutFolderBox.Text
            StrOut = Trim(StrOut)
            ' Both checks run before the test, so the user may see a message for each folder.
            Dim Status_IN As Boolean = IsValidFolder(StrInp, FORM_STR07)
            Dim Status_OUT As Boolean = IsValidFolder(StrOut, FORM_STR08)
            If Status_IN And Status_OUT Then
                ' Position 7 gives 7 * 0.2 = 1.4 seconds.
                mDraft.SilenceSeconds = SliceTimeTrack.Value * FORM_MIN_SLICE_TIME
                mDraft.SilenceVolume = SliceVolumeTrack.Value
                mSettings.WorkFolderPath = StrInp
                mSettings.OutputFolderPath = StrOut
                mSettings.SilenceSeconds = mDraft.SilenceSeconds
                ' CByte throws OverflowException for values outside 0 to 255; the Catch rethrows
                ' it.
                mSettings.SilenceVolume = CByte(mDraft.SilenceVolume)
                ' The form stays open after acceptance; the tab is reset so the next showing
                ' starts on the folder page.
                OptionsTabs.SelectedTab = FolderTab
                RaiseEvent OptionsAccepted()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is written to mSettings, so Settings keeps the values the caller assigned; Close
    ''' leads to Form_Closed and CloseRequested.
    ''' </summary>
    Private Sub AbortButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles AbortButton.Click
        Try
            OptionsTabs.SelectedTab = FolderTab
            Close()
        Catch
        End Try
    End Sub
    Private Sub SliceTimeTrack_Scroll(eventSender As Object, eventArgs As EventArgs) Handles SliceTimeTrack.Scroll
        Try
            ' Shows the same seconds value that Confirm will store, for example position 3 as 0.6
            ' seconds.
            SliceTimeLabel.Text = FORM_STR02 & CStr(SliceTimeTrack.Value * FORM_MIN_SLICE_TIME) & FORM_STR03
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub SliceVolumeTrack_Scroll(eventSender As Object, eventArgs As EventArgs) Handles SliceVolumeTrack.Scroll
        Try
            SliceVolumeLabel.Text = FORM_STR04 & CStr(SliceVolumeTrack.Value) & FORM_STR05
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "関数"
    ''' <summary>
    ''' Returns False at the first failed check, after showing a message whose text and title start
    ''' with strCaption. The checks run in this order: too long, empty, missing.
    ''' </summary>
    Private Function IsValidFolder(strPath As String, strCaption As String) As Boolean
        IsValidFolder = True
        Try
            strPath = Trim(strPath)
            ' Length is counted in code page 932 bytes, where full-width characters take two
            ' bytes, so 170 bytes allows only 85 full-width characters.
            Dim LenSjis As Integer = System.Text.Encoding.GetEncoding(932).GetByteCount(strPath)
            If LenSjis > LEN_PATH Then
                MessageBox.Show(strCaption & FORM_STR11, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                IsValidFolder = False
            ElseIf LenSjis = 0 Then
                MessageBox.Show(strCaption & FORM_STR12, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                IsValidFolder = False
            ElseIf Not My.Computer.FileSystem.DirectoryExists(strPath) Then
                MessageBox.Show(strCaption & FORM_STR09, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                IsValidFolder = False
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

End Class
End Namespace
