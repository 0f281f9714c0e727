' User control that shows a log in LogListBox: LoadLog fills it from a Shift-JIS text file,
' AddLogEntry appends time-stamped lines from any thread, and SaveLog overwrites the file with
' every line. LogFilePath is the shared state. LoadLog sets it to Log.txt in the startup folder
' when it is empty, but SaveLog uses it as it stands, so calling SaveLog with no path set and no
' LoadLog first only produces an error box. Loading and adding keep at most C_MAX_LISTCOUNT lines
' by dropping the oldest, and errors are shown in message boxes rather than thrown.
#Region "定型文"
Namespace LogViewer
Partial Public Class LogView
    Inherits System.Windows.Forms.UserControl


#Region "定数定義"
    Private Const C_ADD_STR As String = " => "
    Private Const C_MAX_LISTCOUNT As Integer = 9999
    Private Const C_LOG_FILENAME As String = "\Log.txt"
    ''' <summary>
    ''' Named VB Format pattern that gives the date and time for each added line.
    ''' </summary>
    Private Const C_LOG_SECTION As String = "General Date"

    Private Const C_ERR_MSG1 As String = "LogView.OCXでｴﾗｰが発生しました"
    Private Const C_ERR_MSG2 As String = "ｴﾗｰ番号:"
    Private Const C_ERR_MSG3 As String = "ｴﾗｰ発生場所:"
    Private Const C_ERR_MSG4 As String = "ｴﾗｰ内容:"
#End Region

#Region "変数定義"
    Private pstrLogPath As String            'Logファイルの格納パス
#End Region

#Region "初期設定"
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ファイルパス
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LogFilePath() As String
        Get
            Return pstrLogPath
        End Get
        Set(ByVal Value As String)
            pstrLogPath = Value
        End Set
    End Property

#End Region

#Region "LoadLog"
    ''' <summary>
    ''' リストボックス更新
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadLog()

        Dim swReader As System.IO.StreamReader = Nothing

        Try

            'LogFilePath変数が設定されていない場合は
            '実行ファイルパスを設定
            If String.IsNullOrEmpty(Me.pstrLogPath) = True Then
                ' Fills the shared path, so a later SaveLog writes back to the same file.
                Me.pstrLogPath = Application.StartupPath & C_LOG_FILENAME
            End If

            'ファイルが存在しない場合は終了
            If (System.IO.File.Exists(Me.pstrLogPath) = False) Then
                ' Exit Try leaves the list untouched and swReader Nothing, so the close block
                ' below does nothing.
                Exit Try
            End If

            'ファイルを開く
            swReader = New System.IO.StreamReader(Me.pstrLogPath, System.Text.Encoding.GetEncoding("shift-jis"))

            'ListBoxを初期化
            Me.LogListBox.Items.Clear()

            'ファイルをread
            Do Until swReader.Peek = -1
                ' DoEvents keeps the form repainting during a long read.
                System.Windows.Forms.Application.DoEvents()

                'リストに1行read
                Me.LogListBox.Items.Add(swReader.ReadLine())
            Loop

            ' The oldest lines sit at the top, so a 10005-line file loses its first 6 lines and
            ' keeps 9999.
            If (Me.LogListBox.Items.Count > C_MAX_LISTCOUNT) Then
                Do
                    Application.DoEvents()
                    Me.LogListBox.Items.RemoveAt(0)
                Loop While Me.LogListBox.Items.Count > C_MAX_LISTCOUNT
            End If

        Catch ex As Exception
            MessageBox.Show(C_ERR_MSG1 & Chr(13) & Chr(10) & C_ERR_MSG2 & Err.Number & Chr(13) & Chr(10) & C_ERR_MSG3 & ex.StackTrace & Chr(13) & Chr(10) & C_ERR_MSG4 & ex.Message, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        'ファイルを閉じる
        Try
            ' A separate Try, so the reader is closed even after a read error.
            If swReader IsNot Nothing Then
                swReader.Close()
                swReader = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(C_ERR_MSG1 & Chr(13) & Chr(10) & C_ERR_MSG2 & Err.Number & Chr(13) & Chr(10) & C_ERR_MSG3 & ex.StackTrace & Chr(13) & Chr(10) & C_ERR_MSG4 & ex.Message, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region


#Region "デリゲート"
    Private Delegate Sub LogMessageHandler(ByVal strMessage As String)
#End Region

#Region "ログ表示"
    ''' <summary>
    ''' Adds one dated line on the UI thread, keeps at most C_MAX_LISTCOUNT lines and shows the
    ''' newest. Once the list box has no window handle (the form has closed), the line is added
    ''' directly.
    ''' </summary>
    Private Sub WriteMessage(ByVal strMessage As String)
        ' From another thread, Invoke reruns WriteMessage synchronously on the UI thread, where
        ' InvokeRequired is false. Invoke needs a window handle, which is why the handle is
        ' checked.
        If Me.LogListBox.InvokeRequired AndAlso Me.LogListBox.IsHandleCreated Then
            Me.LogListBox.Invoke(New LogMessageHandler(AddressOf WriteMessage), strMessage)
            Exit Sub
        End If

        Me.LogListBox.Items.Add(Format(Now, C_LOG_SECTION) & C_ADD_STR & strMessage)
        Do While Me.LogListBox.Items.Count > C_MAX_LISTCOUNT
            Me.LogListBox.Items.RemoveAt(0)
        Loop
        ' Setting TopIndex to the last index scrolls the newest line into view.
        Me.LogListBox.TopIndex = Me.LogListBox.Items.Count - 1
    End Sub

    Public Sub AddLogEntry(ByVal strMessage As String)

        ' Errors from WriteMessage, including ones Invoke carries back from the UI thread, are
        ' shown here instead of propagating.
        Try
            'ログを表示する
            WriteMessage(strMessage)
        Catch ex As Exception
            '表示エラー時は発生場所とエラー内容を通知
            MessageBox.Show(C_ERR_MSG1 & Chr(13) & Chr(10) & C_ERR_MSG2 & Err.Number & Chr(13) & Chr(10) & C_ERR_MSG3 & ex.StackTrace & Chr(13) & Chr(10) & C_ERR_MSG4 & ex.Message, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region


#Region "ログファイル書き込み"
    Public Sub SaveLog()
        Dim swWriter As System.IO.StreamWriter = Nothing

        Try
            ' False overwrites the file. No line cap applies here, and each item is written
            ' through its ToString.
            swWriter = New System.IO.StreamWriter(Me.pstrLogPath, False, System.Text.Encoding.GetEncoding("Shift_JIS"))

            For i As Integer = 0 To Me.LogListBox.Items.Count - 1
                Application.DoEvents()

                'リストの内容を書き込み
                swWriter.WriteLine(Me.LogListBox.Items(i))
            Next

        Catch ex As Exception

            MessageBox.Show(C_ERR_MSG1 & Chr(13) & Chr(10) & C_ERR_MSG2 & Err.Number & Chr(13) & Chr(10) & C_ERR_MSG3 & ex.StackTrace & Chr(13) & Chr(10) & C_ERR_MSG4 & ex.Message, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' As in LoadLog, closing separately releases the file even after a write error.
        Try
            If swWriter IsNot Nothing Then
                swWriter.Close()
                swWriter = Nothing
            End If
        Catch ex As Exception

            MessageBox.Show(C_ERR_MSG1 & Chr(13) & Chr(10) & C_ERR_MSG2 & Err.Number & Chr(13) & Chr(10) & C_ERR_MSG3 & ex.StackTrace & Chr(13) & Chr(10) & C_ERR_MSG4 & ex.Message, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region


End Class
End Namespace
#End Region
