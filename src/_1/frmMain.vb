' Lists image files with their Exif dates and shifts those dates by an offset the user picks.
' Files come in from command-line arguments, the two add buttons or drag and drop, and all of them
' pass through addList, which keeps only files for which Exif.CreateExif returns True and tags
' each row with its full path. Selecting a row shows a preview and the Exif fields, and puts the
' original date into Label4 and DateTimePicker2; from then on the picker and TextBox1 keep each
' other in step as target date and offset. btnGo applies the offset to every listed file through
' ExifDateTime and refreshes its row. Window bounds, the two dialog folders and the three
' checkboxes are kept in the current user's registry between runs.
Imports System.IO
Namespace _1
Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'Windows フォーム デザイナ サポートに必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub

#End Region

#Region "レジストリの保存と呼び出し"
    'レジストリから読み込む
    Private Sub RegLoad()
        Dim subkey As Microsoft.Win32.RegistryKey
        ' OpenSubKey returns Nothing when the key was never written, for example on first run. In
        ' that case nothing below is applied, and the controls keep their designer values.
        subkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
            "software\ExifDate")
        If Not IsNothing(subkey) Then
            If Not IsNothing(subkey.GetValue("form1Top")) Then
                ' Values come back as Object and are narrowed by late binding on assignment;
                ' RegSave writes these four as integers.
                Me.Top = subkey.GetValue("form1Top")
            End If
            If Not IsNothing(subkey.GetValue("form1Left")) Then
                Me.Left = subkey.GetValue("form1Left")
            End If
            If Not IsNothing(subkey.GetValue("form1Width")) Then
                ' Stored sizes at or below 200 by 100 are ignored, so a bad value cannot leave the
                ' form too small to use.
                If CInt(subkey.GetValue("form1Width")) > 200 Then
                    Me.Width = subkey.GetValue("form1Width")
                End If
            End If
            If Not IsNothing(subkey.GetValue("form1Height")) Then
                If CInt(subkey.GetValue("form1Height")) > 100 Then
                    Me.Height = subkey.GetValue("form1Height")
                End If
            End If
            If Not IsNothing(subkey.GetValue("Path1")) Then
                Me.FolderBrowserDialog1.SelectedPath = subkey.GetValue("Path1")
            Else
                Me.FolderBrowserDialog1.SelectedPath = _
                   Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            If Not IsNothing(subkey.GetValue("Path2")) Then
                Me.OpenFileDialog1.InitialDirectory = subkey.GetValue("Path2")
            Else
                Me.OpenFileDialog1.InitialDirectory = _
                   Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            If Not IsNothing(subkey.GetValue("Check1")) Then
                ' RegSave writes these Booleans as text, and the assignment converts the text back
                ' to a Boolean.
                CheckBox1.Checked = subkey.GetValue("Check1")
            Else
                CheckBox1.Checked = True
            End If
            If Not IsNothing(subkey.GetValue("Check2")) Then
                CheckBox2.Checked = subkey.GetValue("Check2")
            Else
                CheckBox2.Checked = True
            End If
            If Not IsNothing(subkey.GetValue("Check3")) Then
                CheckBox3.Checked = subkey.GetValue("Check3")
            Else
                CheckBox3.Checked = True
            End If
        End If
        Try
            ' Close is in a Try because subkey is Nothing when the key was missing.
            subkey.Close()
        Catch ex As Exception
        End Try
    End Sub
    'レジストリへ書込み
    Private Sub RegSave()
        Dim subkey As Microsoft.Win32.RegistryKey
        ' CreateSubKey opens the key, or creates it if it does not exist, so the writes below
        ' always have a key to write to.
        subkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey( _
            "software\ExifDate")
        ' Restoring the normal state first means Location and size are those of the normal window,
        ' not the maximized or minimized ones.
        Me.WindowState = FormWindowState.Normal          'フォームを通常状態にする
        subkey.SetValue("form1Top", Me.Location.Y)
        subkey.SetValue("form1Left", Me.Location.X)
        subkey.SetValue("form1Width", Me.Width)
        subkey.SetValue("form1Height", Me.Height)
        Try
            subkey.SetValue("Path1", Me.FolderBrowserDialog1.SelectedPath)
        Catch ex As Exception
        End Try
        Try
            subkey.SetValue("Path2", Me.OpenFileDialog1.InitialDirectory)
        Catch ex As Exception
        End Try
        subkey.SetValue("Check1", CheckBox1.Checked)
        subkey.SetValue("Check2", CheckBox2.Checked)
        subkey.SetValue("Check3", CheckBox3.Checked)
        subkey.Close()
    End Sub
#End Region

#Region "すべてのコントロールを取得"
    ''' <summary>
    ''' Walks the tree depth first and returns every descendant, each parent before its children;
    ''' the top control itself is not included.
    ''' </summary>
    Private Function GetAllControls(ByVal top As Control) As Control()
        Dim bufferList As ArrayList = New ArrayList()
        For Each child As Control In top.Controls
            'ウィンドウの個数分実行
            bufferList.Add(child)
            bufferList.AddRange(GetAllControls(child))
            '再帰的に実行
        Next
        'コントロールの配列にして返す
        Return CType(bufferList.ToArray(GetType(Control)), Control())
    End Function
#End Region
#Region "すべてのコントロールをロック．ロック解除"
    'コントロールをロックする
    Private Sub lockControl()
        ' Disables every nested control so nothing can be clicked while btnGo's loop calls
        ' Application.DoEvents.
        Dim controls As Control() = GetAllControls(Me)
        Dim ctl As Control
        For Each ctl In controls
            ctl.Enabled = False
        Next
    End Sub
    'コントロールをロック解除する
    Private Sub unlockControl()
        ' Re-enables every control, including any that were disabled before lockControl ran.
        For Each ctl As Control In GetAllControls(Me)
            ctl.Enabled = True
        Next
    End Sub
#End Region

#Region "Closingイベント"
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, so the settings of the current session are what the next RegLoad
        ' sees.
        RegSave()
    End Sub
#End Region

#Region "フォームの初期化"
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RegLoad()
        ' Label4 starts empty, so DateTime.Parse in the picker and offset handlers fails and is
        ' ignored until a row is selected.
        Label4.Text = ""
        '日時を現在時刻にする
        DateTimePicker2.Value = Now
        ' Clears the dialog's preset file name so the first Open dialog shows no leftover name.
        OpenFileDialog1.FileName = ""
        'パラメータが指定されてたら，それをリストに表示する
        Dim files() As String
        ' Element 0 is the program's own path, so the scan starts at index 1.
        Dim args As String() = Environment.GetCommandLineArgs()
        Dim j As Integer = 1
        For i As Integer = 1 To args.Length - 1
            ' An argument can be a file, a folder, or neither; arguments that are neither are
            ' ignored.
            If System.IO.File.Exists(args(i)) Then
                'commandLineArgsのn個目が存在するときは
                ReDim Preserve files(j)
                '配列を再定義する
                files(j) = args(i)
                '配列にファイルパスを追加
                j = j + 1
            End If
            If Directory.Exists(args(i)) Then
                ' Folders are searched recursively and added right away. Loose files are gathered
                ' and added after the loop, so the last selection comes from them.
                ' A folder that cannot be read, or holds a subfolder that cannot, is reported and
                ' skipped.
                Try
                    ' Appending the separator makes a drive argument such as "D:" search from
                    ' "D:\", the drive root.
                    Dim dirFiles() As String = Directory.GetFiles(args(i) + Path.DirectorySeparatorChar, "*.*", System.IO.SearchOption.AllDirectories)
                    addList(dirFiles)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        Next i
        Try
            ' files stays Nothing when no argument names a file, and the For Each in addList then
            ' throws; the empty Catch absorbs that.
            addList(files)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "ファイル，フォルダ追加ボタン"
    'フォルダから追加
    Private Sub btnAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFolder.Click

        If Me.FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            Dim fileNames() As String
            '指定したフォルダ内のファイル名を取得する（サブフォルダも検索する）
            Try
                ' Searches all subfolders of the chosen folder; one unreadable folder aborts the
                ' whole search and its message is shown.
                fileNames = Directory.GetFiles(Me.FolderBrowserDialog1.SelectedPath + Path.DirectorySeparatorChar, "*.*", System.IO.SearchOption.AllDirectories)
                addList(fileNames)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
    'ファイルから追加ボタンがクリックされたとき
    Private Sub btnAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFile.Click

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            'リストにファイルを追加
            addList(OpenFileDialog1.FileNames)
            ' FileName is the first picked file; its folder becomes the next starting folder, and
            ' RegSave stores it.
            OpenFileDialog1.InitialDirectory = _
              Path.GetDirectoryName(OpenFileDialog1.FileName)
        End If
    End Sub
#End Region

#Region "リストクリアボタンが押されたとき"
    'リストクリアボタンが押されたとき
    Private Sub btnClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearList.Click
        ' Clears only the file list; the preview, the Exif detail list, Label4 and the offset keep
        ' their last values.
        ListView1.Items.Clear()
    End Sub
#End Region

#Region "実行ボタンが押されたら"
    '実行ボタンが押されたら
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        ' A selection is required before anything runs, but the loop below processes every row in
        ' the list, not only the selected ones.
        If ListView1.SelectedItems.Count > 0 Then
            'Exif変更する時間差を取得
            Dim ts As TimeSpan
            ' TryParse accepts forms such as "01:30:00", "-00:10:00" or "2.03:00:00", that is,
            ' days, then hours, minutes and seconds.
            If Not TimeSpan.TryParse(Me.TextBox1.Text, ts) Then
                MessageBox.Show("時差が正しくありません。")
                Return
            End If
            Dim str As String
            str = TimeSpanToStr(ts)
            If MessageBox.Show("Exif日時を" & str & "ほど変更します。" & _
                "よろしいですか？", "Exif日時変更の実行", _
                MessageBoxButtons.OKCancel) _
                = DialogResult.OK Then
                ProgressBar1.Value = 0
                lockControl()   'コントロールを操作しないようにロックする
                ' One step per row; i counts from 1, so the bar is full after the last row.
                ProgressBar1.Maximum = ListView1.Items.Count
                Dim i As Integer = 1
                For Each item As ListViewItem In ListView1.Items
                    ' i runs from 1 to Items.Count, which matches the Maximum set above.
                    ProgressBar1.Value = i
                    ' Lets the progress bar repaint between files; the controls are locked because
                    ' this also processes user input.
                    Application.DoEvents()
                    Dim fileName As String
                    fileName = item.Tag
                    Dim dtOriginal, dtModify As Date
                    ' These times are read before any Exif write so they can be put back when
                    ' CheckBox1 is off.
                    dtOriginal = IO.File.GetCreationTime(fileName)
                    dtModify = IO.File.GetLastWriteTime(fileName)
                    '新しい日時を作成
                    Dim dtOriginalNew As Date
                    ' The new date is the row's displayed original date plus the offset. For
                    ' example, with 10:00:00 shown and an offset of -01:30:00 the result is
                    ' 08:30:00 on the same day, or 11:30:00 with +01:30:00. All three Exif dates
                    ' receive this same value.
                    dtOriginalNew = Date.Parse(item.SubItems(3).Text) + ts
                    Dim bChange As Boolean = False
                    '原画像の日時を変更する
                    If ExifDateTime.SaveExifByDateTime(fileName, dtOriginalNew, 36867) Then
                        bChange = True
                    End If
                    '編集日時を変更する
                    If CheckBox2.Checked = True Then
                        If ExifDateTime.SaveExifByDateTime(fileName, dtOriginalNew, 306) Then
                            bChange = True
                        End If
                    End If
                    'デジタル化日時を変更する
                    If CheckBox3.Checked = True Then
                        If ExifDateTime.SaveExifByDateTime(fileName, dtOriginalNew, 36868) Then
                            bChange = True
                        End If
                    End If
                    'ファイルのタイムスタンプも変更する
                    If bChange = True Then
                        ' With CheckBox1 on, both file times take the new Exif date; otherwise
                        ' they are set back to the values read before the write.
                        If CheckBox1.Checked Then
                            IO.File.SetCreationTime(fileName, dtOriginalNew)
                            IO.File.SetLastWriteTime(fileName, dtOriginalNew)
                        Else
                            IO.File.SetCreationTime(fileName, dtOriginal)
                            IO.File.SetLastWriteTime(fileName, dtModify)
                        End If
                    End If
                    ' The row is refreshed from the file itself, so it shows what was actually
                    ' written rather than the computed value.
                    item.SubItems(1).Text = IO.File.GetCreationTime(fileName).ToString()
                    item.SubItems(2).Text = IO.File.GetLastWriteTime(fileName).ToString()
                    Dim exi As Exif = New Exif
                    exi.CreateExif(fileName)
                    item.SubItems(3).Text = exi.DateTimeOriginal.ToString()
                    item.SubItems(4).Text = exi.DateTimeEdit.ToString()
                    item.SubItems(5).Text = exi.DateTimeDigitized.ToString()
                    ' Label4 is set before the picker because the picker's ValueChanged handler
                    ' computes the offset against Label4. A date outside the picker's range, such as
                    ' that of a file with no original date or one deleted meanwhile, is skipped.
                    Me.Label4.Text = exi.DateTimeOriginal.ToString("yyyy年MM月dd日 HH時mm分ss秒")
                    Try
                        Me.DateTimePicker2.Value = exi.DateTimeOriginal
                    Catch ex As Exception
                    End Try
                    ' The offset resets to zero after each file, so the next click does not apply
                    ' the same shift again unless it is entered again.
                    Me.TextBox1.Text = "00:00:00"
                    ' The detail list ends up showing the last processed file.
                    dispExif(exi, fileName)
                    i = i + 1
                Next item
                MessageBox.Show("変換が完了しました。")
                unlockControl() 'ロックを解除
            End If
        Else
            MessageBox.Show("基準になるファイルが選択されていません")
        End If
    End Sub
#End Region

#Region "リストの選択が変わったとき"
    ''' <summary>
    ''' Only the first selected row drives the preview when several rows are selected.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count > 0 Then
            Dim fileName As String
            fileName = ListView1.SelectedItems(0).Tag
            'Exifを取得する
            Dim exi As Exif = New Exif
            ' A file whose Exif can no longer be read leaves the previous preview, date and offset
            ' on screen.
            If exi.CreateExif(fileName) = True Then
                'Exifの日時を表示する
                Me.Label4.Text = exi.DateTimeOriginal.ToString("yyyy年MM月dd日 HH時mm分ss秒")
                Try
                    Me.DateTimePicker2.Value = exi.DateTimeOriginal
                Catch ex As Exception

                End Try
                ' Setting the picker may already have put a zero offset here; this also covers the
                ' case where the picker rejected the date.
                Me.TextBox1.Text = "00:00:00"
                'PictureBox
                PictureBox1.Image = CreateImage(fileName)
                'dispExif関数でExifを表示
                dispExif(exi, fileName)
            End If
        End If
    End Sub
#End Region

#Region "ドラッグ＆ドロップ"
    'ListViewにドラッグが入ってきたか確認
    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        ' Only file drops are accepted; other data leaves Effect at None, so the cursor shows that
        ' a drop is not allowed.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'FileDrop形式の時
            Dim fileNames() As String
            fileNames = CType(e.Data.GetData(DataFormats.FileDrop), String())

            ' A single path that is neither an existing file nor an existing folder rejects the
            ' whole drop.
            For i As Integer = 0 To fileNames.Length - 1
                If System.IO.File.Exists(fileNames(i)) = False AndAlso System.IO.Directory.Exists(fileNames(i)) = False Then
                    Return
                End If
            Next i
            'コピーになるカーソルに変える
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    'ListViewにドロップされた
    Private Sub ListView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        'ファイル名の配列を取得する
        Dim files() As String
        Dim listInput() As String
        ' Dropped paths are handled the same way as command-line arguments in frmMain_Load:
        ' folders are added at once, and loose files are added together after the loop.
        listInput = CType(e.Data.GetData(DataFormats.FileDrop), String())
        Dim j As Integer = 1
        For i As Integer = 0 To listInput.Length - 1
            If System.IO.File.Exists(listInput(i)) Then
                'ドロップされたn個目がファイルのときは
                ReDim Preserve files(j)
                '配列を再定義する
                files(j) = listInput(i)
                j = j + 1
            End If
            If Directory.Exists(listInput(i)) Then
                Try
                    ' The trailing separator lets a dropped drive root be searched recursively; an
                    ' unreadable folder is reported and skipped.
                    Dim dirFiles() As String = Directory.GetFiles(listInput(i) + Path.DirectorySeparatorChar, "*.*", System.IO.SearchOption.AllDirectories)
                    addList(dirFiles)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        Next i
        Try
            ' The Try absorbs the error raised when no dropped path was a file and files is still
            ' Nothing.
            addList(files)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "日付時刻が選択された"
    ''' <summary>
    ''' Fires both on user edits and on code changes, so every picker update rewrites the offset
    ''' text as picker minus Label4.
    ''' </summary>
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        Try
            '時間差を求めてTextBoxに出力
            Dim ts As TimeSpan = _
              Me.DateTimePicker2.Value - DateTime.Parse(Me.Label4.Text)
            Me.TextBox1.Text = ts.ToString
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " 時差が入力された "
    'Enterキーが押されたとき
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' The Enter key applies the typed offset; the resulting picker change rewrites the text in
        ' the normal TimeSpan form.
        If e.KeyChar = ChrW(Keys.Enter) Then
            Try
                Dim ts As TimeSpan = TimeSpan.Parse(Me.TextBox1.Text)
                ' The inverse of the picker handler: target date = Label4 + offset. Text that does
                ' not parse, or a result outside the picker's range, is ignored.
                Me.DateTimePicker2.Value = DateTime.Parse(Me.Label4.Text) + ts
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        Try
            ' Leaving the box applies the offset the same way as the Enter key, so a typed value
            ' reaches the picker even without Enter.
            Dim ts As TimeSpan = TimeSpan.Parse(Me.TextBox1.Text)
            Me.DateTimePicker2.Value = DateTime.Parse(Me.Label4.Text) + ts
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "リストに追加"
    Private Sub addList(ByVal fileNames() As String)
        For Each fileName As String In fileNames
            ' Duplicates are found by full path, so the same file name in two folders gives two
            ' rows.
            If Not chkFileByListView1(fileName) Then
                Try
                    Dim exi As Exif = New Exif
                    ' Files that Exif.CreateExif rejects, or that throw while being read, are
                    ' silently left out.
                    If exi.CreateExif(fileName) = True Then
                        Dim item As ListViewItem
                        ' The column order is name, creation time, last write time, original,
                        ' edited and digitized dates; btnGo reads column 3 and rewrites columns 1
                        ' to 5 by these positions.
                        item = ListView1.Items.Add(New ListViewItem(New String() {IO.Path.GetFileName(fileName), _
                                IO.File.GetCreationTime(fileName).ToString, _
                                IO.File.GetLastWriteTime(fileName).ToString, _
                                    exi.DateTimeOriginal.ToString, _
                                    exi.DateTimeEdit, _
                                    exi.DateTimeDigitized}))
                        ' Tag holds the full path; every later lookup, write and duplicate check
                        ' uses it rather than the displayed name.
                        item.Tag = fileName
                    End If
                Catch ex As Exception
                End Try
            End If
        Next fileName
        Try
            ' Selects the last row of the list, which raises SelectedIndexChanged and shows that
            ' file. On an empty list the index is -1, and the exception is absorbed.
            ListView1.Items(ListView1.Items.Count() - 1).Selected = True
            ListView1.Select()
        Catch ex As Exception
        End Try
    End Sub

    '指定した文字列がリストに含まれるか．
    Private Function chkFileByListView1(ByVal filename As String) As Boolean
        For Each lvi As ListViewItem In ListView1.Items
            ' Tag is an Object, so this is a late-bound comparison with the path.
            If lvi.Tag = filename Then
                Return True
            End If
        Next lvi
        Return False
    End Function
#End Region

#Region "画像を読み込む"
    ''' <summary>
    ''' Its result replaces PictureBox1.Image each time the list selection changes.
    ''' </summary>
    Private Function CreateImage(ByVal filename As String) As Image
        ' The file is opened with read access only. The image is copied into a new Bitmap, which
        ' does not need the stream, and the stream is closed before the image is returned.
        Using fs As FileStream = New FileStream(filename, FileMode.Open, FileAccess.Read), img As Image = Image.FromStream(fs)
            Return New Bitmap(img)
        End Using
    End Function
#End Region

#Region " Exif情報の表示を行う"
    Private Sub dispExif(ByVal exi As Exif, ByVal fileName As String)
        ' BeginUpdate suspends redrawing while the list is cleared and rebuilt, so it repaints
        ' once at EndUpdate.
        ListView2.BeginUpdate()
        ListView2.Items.Clear()
        ' Each row is a label and value pair; the Exif values are passed as they come and
        ' converted to text by the String array.
        ListView2.Items.Add(New ListViewItem(New String() _
          {"ファイル名", IO.Path.GetFileName(fileName)}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"原画像生成日時", exi.DateTimeOriginal.ToString}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"編集日時", exi.DateTimeEdit.ToString}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"デジタル化日時", exi.DateTimeDigitized.ToString}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"露出時間", exi.ExposureTimeString}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"F値", "F" & exi.FNumber}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"ISO", exi.ISOSpeedRatings}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"露出補正値", exi.ExposureBiasValue}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"レンズ焦点距離", exi.FocalLength & "mm"}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"35mm換算焦点距離", exi.FocalLengthIn35mmFilm & "mm"}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"ホワイトバランス", exi.WhiteBalance}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"画像の幅", exi.ImageWidth}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"画像の高さ", exi.ImageLength}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"画像入力機器のメーカー名", exi.Make}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"画像入力機器のモデル名", exi.Model}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"画像方向", exi.Orientation}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"画像の幅の解像度", exi.XResolution}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"画像の高さの解像度", exi.YResolution}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"解像度の単位", exi.ResolutionUnit}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"使用ソフトウェア名", exi.CreatorTool}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"露出プログラム", exi.ExposureProgram}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"測光方式", exi.MeteringMode}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"フラッシュ", exi.Flash}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"色空間情報", exi.ColorSpace}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"センサー方式", exi.SensingMethod}))
        ListView2.Items.Add(New ListViewItem(New String() _
         {"露出モード", exi.ExposureMode}))
        ListView2.EndUpdate()
    End Sub
#End Region

#Region "時差のTimeSpanを文字列にする"
    ''' <summary>
    ''' Builds a signed text for the confirmation dialog. The parts are shown as absolute values,
    ''' and the sign is taken from the total.
    ''' </summary>
    Private Function TimeSpanToStr(ByVal ts As TimeSpan) As String
        Dim str As String = ""
        ' The day part appears only when it is nonzero; hours, minutes and seconds always appear.
        If ts.Days <> 0 Then
            str = Math.Abs(ts.Days).ToString & "日 "
        End If
        str = str + Math.Abs(ts.Hours).ToString & "時" & _
                Math.Abs(ts.Minutes).ToString & "分" & _
                Math.Abs(ts.Seconds).ToString & "秒"
        ' For example, -1.02:03:04 gives "-1日 2時3分4秒", 01:30:00 gives "+1時30分0秒", and zero gives
        ' "+0時0分0秒".
        If ts.TotalSeconds < 0 Then
            str = "-" & str
        Else
            str = "+" & str
        End If
        Return str
    End Function
#End Region

End Class
End Namespace
