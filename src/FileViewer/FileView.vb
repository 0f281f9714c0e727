Namespace FileViewer
''' <summary>
''' フォルダ表示: RootFolder 直下のフォルダとファイル (名前, サイズ, 更新日時)
''' </summary>
Public Class FileView
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Docking to Fill makes the list take the whole user control, so sizing FileView sizes the
    ''' list.
    ''' </summary>
    Friend WithEvents FileList As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}

    Public Property RootFolder As String = String.Empty

    Public Sub New()
        FileList.Columns.Add("名前", 240)
        FileList.Columns.Add("サイズ", 100, HorizontalAlignment.Right)
        FileList.Columns.Add("更新日時", 140)
        Me.Controls.Add(FileList)
    End Sub

    ''' <summary>RootFolder の内容で一覧を作り直す</summary>
    Public Sub DisplayDisk()
        ' BeginUpdate and EndUpdate hold off redrawing until every row has been added, instead of
        ' repainting once per item.
        FileList.BeginUpdate()
        FileList.Items.Clear()
        ' RootFolder defaults to an empty string, and DirectoryInfo throws for an empty path. It
        ' must therefore be set before DisplayDisk is called.
        Dim objRoot As New IO.DirectoryInfo(RootFolder)
        ' Folders are added before files. Their size column is left blank.
        For Each objFolder As IO.DirectoryInfo In objRoot.GetDirectories()
            FileList.Items.Add(New ListViewItem(New String() {objFolder.Name, String.Empty, objFolder.LastWriteTime.ToString("g")}))
        Next
        For Each objFile As IO.FileInfo In objRoot.GetFiles()
            ' "#,0" groups digits, so a 1234567-byte file shows as 1,234,567 using the culture's
            ' group separator.
            FileList.Items.Add(New ListViewItem(New String() {objFile.Name, Format(objFile.Length, "#,0"), objFile.LastWriteTime.ToString("g")}))
        Next
        FileList.EndUpdate()
    End Sub

End Class
End Namespace
