' Main window of a tool that lists image files and rewrites their EXIF dates, file timestamps and
' names. Files reach the list from command-line arguments, the add-folder and add-file buttons and
' drag-and-drop, all through addList, which reads each file with the Exif class or falls back to
' exiftool and marks those fallback rows checked. Each row's Tag holds the full path, which every
' later action reads. Selecting a row fills the detail list, the preview and a linked trio of
' Label4 (reference date), DateTimePicker2 (target date) and TextBox1 (offset). Batch actions walk
' every row, write through exiftool for checked rows and through ExifDateTime otherwise, then
' redraw the row with changeListItem. Window bounds, dialog folders, checkboxes and the extension
' list persist under one HKCU key, read in Load and written in FormClosing.
Imports System.IO
Imports Microsoft.Win32

Namespace _2
Public Class frmMain

    ''' <summary>
    ''' Relative to HKEY_CURRENT_USER; RegLoad, RegSave, the extension list in Load and
    ''' ToolStripButton6 all use this one key.
    ''' </summary>
    Public Const gREGKEY As String = "software\ExifDate"
    ''' <summary>
    ''' Set once when the form is created and then replaced by each creation time accepted in
    ''' editCreationTime, so the dialog opens with the last value used.
    ''' </summary>
    Private defaultDateTime As DateTime = Now()

    ''' <summary>
    ''' One exiftool wrapper serves the whole form; Load must call createExifTool on it before any
    ''' other use, and ends the program if that fails.
    ''' </summary>
    Private exifToolObj As New exifTool
    Private itemCheckFlag As Boolean = True 'アイテムのチェックを更新する時のフラグ

    ''' <summary>
    ''' Restores settings saved by RegSave; with no key at all every control keeps its designer
    ''' value.
    ''' </summary>
    Private Sub RegLoad()
        Dim Reg As RegistryKey = Registry.CurrentUser.OpenSubKey(gREGKEY)

        If Not (IsNothing(Reg)) Then
            If Not (IsNothing(Reg.GetValue("form1Top"))) Then
                Top = Reg.GetValue("form1Top")
            End If
            If Not (IsNothing(Reg.GetValue("form1Left"))) Then
                Left = Reg.GetValue("form1Left")
            End If
            If Not (IsNothing(Reg.GetValue("form1Width"))) Then
                ' Stored sizes of 200 or less (width) and 100 or less (height) are ignored, so a
                ' saved tiny or collapsed window does not come back that way.
                If CInt(Reg.GetValue("form1Width")) > 200 Then
                    Width = Reg.GetValue("form1Width")
                End If
            End If
            If Not (IsNothing(Reg.GetValue("form1Height"))) Then
                If CInt(Reg.GetValue("form1Height")) > 100 Then
                    Height = Reg.GetValue("form1Height")
                End If
            End If
            If Not (IsNothing(Reg.GetValue("Path1"))) Then
                Me.FolderBrowserDialog1.SelectedPath = Reg.GetValue("Path1")
            Else
                Me.FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            If Not (IsNothing(Reg.GetValue("Path2"))) Then
                Me.OpenFileDialog1.InitialDirectory = Reg.GetValue("Path2")
            Else
                Me.OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            If Not (IsNothing(Reg.GetValue("Check1"))) Then
                Me.CheckBox1.Checked = Reg.GetValue("Check1")
            Else
                Me.CheckBox1.Checked = True
            End If
            If Not (IsNothing(Reg.GetValue("Check2"))) Then
                Me.CheckBox2.Checked = Reg.GetValue("Check2")
            Else
                Me.CheckBox2.Checked = True
            End If
            If Not (IsNothing(Reg.GetValue("Check3"))) Then
                Me.CheckBox3.Checked = Reg.GetValue("Check3")
            Else
                Me.CheckBox3.Checked = True
            End If
        End If
        ' When the key is missing Reg is Nothing and Close throws, which this Try absorbs.
        Try
            Reg.Close()
        Catch ex As Exception
            'キーが存在しないときは飛んでくる
        End Try
    End Sub

    ''' <summary>
    ''' Called from FormClosing; CreateSubKey makes the key if it is missing, so this also creates
    ''' it on first exit.
    ''' </summary>
    Private Sub RegSave()
        Dim Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(gREGKEY)
        ' Restoring the window first makes Location and Size report the normal bounds rather than
        ' the minimized or maximized ones, which RegLoad would then apply.
        Me.WindowState = FormWindowState.Normal

        Reg.SetValue("form1Top", Me.Location.Y)
        Reg.SetValue("form1Left", Me.Location.X)
        Reg.SetValue("form1Width", Me.Width)
        Reg.SetValue("form1Height", Me.Height)
        Try
            Reg.SetValue("Path1", Me.FolderBrowserDialog1.SelectedPath)
        Catch ex As Exception
            'おそらくないパスを入れようとしてエラー
        End Try
        Try
            Reg.SetValue("Path2", Me.OpenFileDialog1.InitialDirectory)
        Catch ex As Exception
            'おそらくないパスを入れようとしてエラー
        End Try
        Reg.SetValue("Check1", Me.CheckBox1.Checked)
        Reg.SetValue("Check2", Me.CheckBox2.Checked)
        Reg.SetValue("Check3", Me.CheckBox3.Checked)
        Reg.Close()
    End Sub

    ''' <summary>
    ''' Depth first: each child is added before its own descendants, so the result holds every
    ''' nested control, not only the form's direct children.
    ''' </summary>
    Private Function GetAllControls(ByVal topControl As Control) As Control()
        Dim controls As New ArrayList()
        For Each c As Control In topControl.Controls
            controls.Add(c)
            controls.AddRange(GetAllControls(c))
        Next c
        Return DirectCast(controls.ToArray(GetType(Control)), Control())
    End Function

    ''' <summary>
    ''' Disables every control during long work, because the batch loops call Application.DoEvents
    ''' and could otherwise be re-entered by clicks; each call is paired with unlockControl.
    ''' </summary>
    Private Sub lockControl()
        For Each c As Control In GetAllControls(Me)
            c.Enabled = False
        Next
    End Sub

    Private Sub unlockControl()
        For Each c As Control In GetAllControls(Me)
            c.Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' For each path not already listed, tries the Exif class first and exiftool second; a file
    ''' neither can read, or one that throws, is skipped without a message.
    ''' </summary>
    Private Sub addList(ByVal fileNames As String())
        Dim msg As String = "チェックするとexiftoolで処理しますので動作が遅くなります。" + vbCrLf + _
            "Exif情報がうまく書き換えできないときはチェックを入れてみて下さい。"
        For Each filename As String In fileNames
            Dim exifValue As String
            ' Duplicates are skipped by path, so adding the same folder twice adds nothing new.
            If Not chkFileByListView1(filename) Then
                Try
                    Dim exi As New Exif
                    If exi.CreateExif(filename) Then
                        ' Columns are name, creation time, last write, then the original, edit and
                        ' digitized EXIF dates; btnGo reads column 3 back and changeListItem
                        ' rewrites all six by position.
                        Dim item As ListViewItem
                        'Visual Basicの機能でExifを取得
                        item = ListView1.Items.Add(New ListViewItem(New String() {Path.GetFileName(filename), _
                                                                                  File.GetCreationTime(filename).ToString, _
                                                                                  File.GetLastWriteTime(filename).ToString, _
                                                                                  exi.DateTimeOriginal.ToString, _
                                                                                  exi.DateTimeEdit, _
                                                                                  exi.DateTimeDigitized}))
                        ' The Tag path is the key used for the duplicate check and the file every
                        ' action opens.
                        item.Tag = filename
                        item.ToolTipText = msg
                    Else
                        'Visual BasicでExifが取れない時はexiftoolで取得
                        Dim ht As Hashtable = exifToolObj.getExif(filename, exifValue)
                        If ht.Count > 0 Then
                            Dim item As ListViewItem
                            'exiftoolで書き換える
                            item = ListView1.Items.Add(New ListViewItem(New String() {Path.GetFileName(filename), _
                                                                                      File.GetCreationTime(filename).ToString, _
                                                                                      File.GetLastWriteTime(filename).ToString, _
                                                                                      CDate(ht(36867)).ToString, CDate(ht(306)).ToString, CDate(ht(36868)).ToString}))
                            item.Tag = filename
                            itemCheckFlag = False
                            ' A checked row means this file is handled through exiftool from now
                            ' on; btnGo, changeCreateTimeToExif and changeListItem branch on it.
                            item.Checked = True
                            itemCheckFlag = True
                            item.ToolTipText = msg
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        Next

        Try
            ' Selecting the last row raises SelectedIndexChanged, so the detail pane and preview
            ' show the newest file; on an empty list the index is -1 and the throw is caught.
            ListView1.Items(ListView1.Items.Count - 1).Selected = True
            ListView1.Select()
        Catch ex As Exception
            'ないときはエラーになる
        End Try
        ListView1.Focus()

    End Sub

    ''' <summary>
    ''' Linear scan over all rows, so adding m files to a list of n compares up to n times m paths;
    ''' paths are compared as strings, not as resolved files.
    ''' </summary>
    Private Function chkFileByListView1(ByVal filename As String) As Boolean
        'すでにリストに入っているファイルは入れないようにする
        For Each lvi As ListViewItem In ListView1.Items
            If lvi.Tag = filename Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function CreateImage(ByVal filename As String) As Image
        ' The image is copied into a new Bitmap, which does not need the stream, so the result no
        ' longer reads from a file that Save later overwrites. The stream is closed also when the
        ' file cannot be decoded.
        Using fs As New System.IO.FileStream( _
            filename, _
            System.IO.FileMode.Open, _
            System.IO.FileAccess.Read), img As Image = Image.FromStream(fs)
            Return New Bitmap(img)
        End Using
    End Function

    ''' <summary>
    ''' Prints the offset with its sign once in front and each part as an absolute value, since
    ''' TimeSpan gives every part the same sign. Example: minus 1 day 2 hours 3 minutes 4 seconds
    ''' gives "-1日 2時3分4秒"; a zero span gives "+0時0分0秒" with no day part.
    ''' </summary>
    Private Function TimeSpanToStr(ByVal ts As TimeSpan) As String
        Dim str As String = ""
        If (ts.Days <> 0) Then
            str = Math.Abs(ts.Days).ToString() + "日 "
        End If
        str = str + Math.Abs(ts.Hours).ToString() + "時" + _
                Math.Abs(ts.Minutes).ToString() + "分" + _
                Math.Abs(ts.Seconds).ToString() + "秒"
        If (ts.TotalSeconds < 0) Then
            str = "-" + str
        Else
            str = "+" + str
        End If
        Return str
    End Function

    ''' <summary>
    ''' Shows one label/value row per property for a file the Exif class could read; BeginUpdate and
    ''' EndUpdate keep the list from redrawing after each of the 26 rows.
    ''' </summary>
    Private Sub dispExif(ByVal exi As Exif, ByVal fileName As String)
        ListView2.BeginUpdate()
        ListView2.Items.Clear()

        ListView2.Items.Add(New ListViewItem(New String() {"ファイル名", System.IO.Path.GetFileName(fileName)}))
        ListView2.Items.Add(New ListViewItem(New String() {"原画像生成日時", exi.DateTimeOriginal.ToString}))
        ListView2.Items.Add(New ListViewItem(New String() {"編集日時", exi.DateTimeEdit.ToString}))
        ListView2.Items.Add(New ListViewItem(New String() {"デジタル化日時", exi.DateTimeDigitized.ToString}))
        ListView2.Items.Add(New ListViewItem(New String() {"露出時間", exi.ExposureTimeString}))
        ListView2.Items.Add(New ListViewItem(New String() {"F値", "F" & exi.FNumber}))
        ListView2.Items.Add(New ListViewItem(New String() {"ISO", exi.ISOSpeedRatings}))
        ListView2.Items.Add(New ListViewItem(New String() {"露出補正値", exi.ExposureBiasValue}))
        ListView2.Items.Add(New ListViewItem(New String() {"レンズ焦点距離", exi.FocalLength & "mm"}))
        ListView2.Items.Add(New ListViewItem(New String() {"35mm換算焦点距離", exi.FocalLengthIn35mmFilm & "mm"}))
        ListView2.Items.Add(New ListViewItem(New String() {"ホワイトバランス", exi.WhiteBalance}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像の幅", exi.ImageWidth}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像の高さ", exi.ImageLength}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像入力機器のメーカー名", exi.Make}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像入力機器のモデル名", exi.Model}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像方向", exi.Orientation}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像の幅の解像度", exi.XResolution}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像の高さの解像度", exi.YResolution}))
        ListView2.Items.Add(New ListViewItem(New String() {"解像度の単位", exi.ResolutionUnit}))
        ListView2.Items.Add(New ListViewItem(New String() {"使用ソフトウェア名", exi.CreatorTool}))
        ListView2.Items.Add(New ListViewItem(New String() {"露出プログラム", exi.ExposureProgram}))
        ListView2.Items.Add(New ListViewItem(New String() {"測光方式", exi.MeteringMode}))
        ListView2.Items.Add(New ListViewItem(New String() {"フラッシュ", exi.Flash}))
        ListView2.Items.Add(New ListViewItem(New String() {"色空間情報", exi.ColorSpace}))
        ListView2.Items.Add(New ListViewItem(New String() {"センサー方式", exi.SensingMethod}))
        ListView2.Items.Add(New ListViewItem(New String() {"露出モード", exi.ExposureMode}))
        ListView2.EndUpdate()
    End Sub

    ''' <summary>
    ''' Same 26 rows in the same order as dispExif, but read from the exiftool table by EXIF tag
    ''' number, so copyExifData yields the same layout whichever reader was used.
    ''' </summary>
    Private Sub dispExif2(ByVal ht As Hashtable, ByVal fileName As String)
        ListView2.BeginUpdate()
        ListView2.Items.Clear()

        ListView2.Items.Add(New ListViewItem(New String() {"ファイル名", System.IO.Path.GetFileName(fileName)}))
        ListView2.Items.Add(New ListViewItem(New String() {"原画像生成日時", CDate(ht(36867)).ToString}))
        ListView2.Items.Add(New ListViewItem(New String() {"編集日時", CDate(ht(306)).ToString}))
        ListView2.Items.Add(New ListViewItem(New String() {"デジタル化日時", CDate(ht(36868)).ToString}))
        ListView2.Items.Add(New ListViewItem(New String() {"露出時間", ht(33434)}))
        ListView2.Items.Add(New ListViewItem(New String() {"F値", "F" & ht(33437)}))
        ListView2.Items.Add(New ListViewItem(New String() {"ISO", ht(34855)}))
        ListView2.Items.Add(New ListViewItem(New String() {"露出補正値", ht(37380)}))
        ListView2.Items.Add(New ListViewItem(New String() {"レンズ焦点距離", ht(37386) & "mm"}))
        ListView2.Items.Add(New ListViewItem(New String() {"35mm換算焦点距離", ht(41989) & "mm"}))
        ListView2.Items.Add(New ListViewItem(New String() {"ホワイトバランス", ht(41987)}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像の幅", ht(256)}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像の高さ", ht(257)}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像入力機器のメーカー名", ht(271)}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像入力機器のモデル名", ht(272)}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像方向", ht(274)}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像の幅の解像度", ht(282)}))
        ListView2.Items.Add(New ListViewItem(New String() {"画像の高さの解像度", ht(283)}))
        ListView2.Items.Add(New ListViewItem(New String() {"解像度の単位", ht(296)}))
        ListView2.Items.Add(New ListViewItem(New String() {"使用ソフトウェア名", ht(305)}))
        ListView2.Items.Add(New ListViewItem(New String() {"露出プログラム", ht(34850)}))
        ListView2.Items.Add(New ListViewItem(New String() {"測光方式", ht(37383)}))
        ListView2.Items.Add(New ListViewItem(New String() {"フラッシュ", ht(37385)}))
        ListView2.Items.Add(New ListViewItem(New String() {"色空間情報", ht(40961)}))
        ListView2.Items.Add(New ListViewItem(New String() {"センサー方式", ht(41495)}))
        ListView2.Items.Add(New ListViewItem(New String() {"露出モード", ht(41986)}))
        ListView2.EndUpdate()
    End Sub


    ''' <summary>
    ''' Order matters: settings first, then the exiftool check, which ends the program before any
    ''' file is read, then the extension list, then the start-up arguments.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'レジストリ読込
        RegLoad()

        Label4.Text = ""
        DateTimePicker2.Value = Now()
        OpenFileDialog1.FileName = ""

        'exiftoolの存在しているかの確認
        If Not exifToolObj.createExifTool() Then
            MessageBox.Show("exiftool.exeがインストールされていません。", "exiftoolの確認")
            End
        End If

        'レジストリから拡張子の取得
        exifToolObj.setFileTypes(Registry.GetValue(Registry.CurrentUser.CreateSubKey(gREGKEY).ToString, _
                                            "extension", New String() {"jpeg", "jpg", "DNG", "ARW"}))

        ' Element 0 is the program's own path, so the loop starts at 1.
        Dim args() As String = System.Environment.GetCommandLineArgs '引数の取得
        Dim filenames() As String
        ' filenames stays Nothing when no argument is an existing file, and addList then throws on
        ' it, which the Try further down swallows.
        Dim Dx As Integer = 1

        '起動引数があればフォルダやファイルをリストに表示
        For i = 1 To args.Length - 1
            If File.Exists(args(i)) Then
                'ファイルの時はリストに追加
                ReDim Preserve filenames(Dx)
                filenames(Dx) = args(i)
                Dx += 1
            End If
            ' Folders are added while the loop runs and single files only after it, so folder
            ' contents come before loose files in the list.
            If Directory.Exists(args(i)) Then
                ' "*.*" with AllDirectories passes every file in the tree to addList, where the
                ' readers decide which files are kept.
                ' A folder that cannot be read, or holds a subfolder that cannot, is reported and
                ' skipped.
                Try
                    Dim files() As String = Directory.GetFiles(args(i) + Path.DirectorySeparatorChar, "*.*", SearchOption.AllDirectories)
                    addList(files)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        Next
        Try
            addList(filenames)
        Catch ex As Exception
            'エラーは無視(ファイルが選択されていないときはエラー）
        End Try

        ToolStripButton6.ToolTipText = "読み込むファイルタイプを設定します。" & vbCrLf & _
                                        "exiftool上のFile Typeを指定します。"

        ListView1.Focus()

    End Sub

    ''' <summary>
    ''' Saving here means settings are only stored on a normal close.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'レジストリ書込
        RegSave()
    End Sub

    ''' <summary>
    ''' A folder is read with all its subfolders; a folder that cannot be fully read adds nothing
    ''' and shows the error.
    ''' </summary>
    Private Sub btnAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFolder.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            Dim files() As String
            lockControl()
            Try
                files = Directory.GetFiles(FolderBrowserDialog1.SelectedPath + Path.DirectorySeparatorChar, "*.*", SearchOption.AllDirectories)
                addList(files)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            unlockControl()
        End If
    End Sub

    Private Sub btnAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFile.Click
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            addList(OpenFileDialog1.FileNames)
            ' Remembers the folder of the chosen file so the next dialog opens there and RegSave
            ' stores it.
            OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(OpenFileDialog1.FileName)
        End If
    End Sub

    Private Sub btnClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearList.Click
        ' Clears only the file list; the detail list and preview keep showing the last file.
        ListView1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Shifts the EXIF dates of every listed row by the offset in TextBox1; a selected row is
    ''' required, yet the loop walks all rows, not only the selected ones.
    ''' </summary>
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim ts As TimeSpan
            ' TimeSpan.TryParse takes the same text DateTimePicker2_ValueChanged writes, e.g.
            ' "01:30:00" or "-1.02:00:00".
            If Not TimeSpan.TryParse(TextBox1.Text, ts) Then
                MessageBox.Show("時差が正しくありません。")
                Return
            End If
            Dim str As String = TimeSpanToStr(ts)
            If MessageBox.Show("Exif日時を" & str & "ほど変更します。よろしいですか？", _
                "Exif日時変更の実行", _
                MessageBoxButtons.OKCancel) = DialogResult.OK Then
                ' sucCount and i both start at 1, so after the loop they are equal only if every
                ' row succeeded. Example: 3 rows, 2 changed: i ends at 4, sucCount at 3, and the
                ' message reports 1 file.
                Dim sucCount As Integer = 1
                ProgressBar1.Value = 0
                lockControl()
                ProgressBar1.Maximum = ListView1.Items.Count
                Dim i As Integer = 1

                For Each lvi As ListViewItem In ListView1.Items
                    Dim dtOriginal As DateTime
                    Dim dtModify As DateTime
                    Dim filename As String
                    Dim dtOriginalNew As DateTime
                    Dim bChange As Boolean = False

                    ProgressBar1.Value = i
                    ' Lets the progress bar repaint; lockControl above keeps the user from
                    ' starting another action meanwhile.
                    Application.DoEvents()

                    filename = lvi.Tag

                    ''ファイル日時の退避
                    dtOriginal = File.GetCreationTime(filename)
                    dtModify = File.GetLastWriteTime(filename)

                    ' The new date is the displayed original date plus the offset, parsed from the
                    ' row text. Example: "2020/05/01 10:30:00" plus "01:00:00" gives 2020/05/01
                    ' 11:30:00, and all written tags get this single value.
                    dtOriginalNew = DateTime.Parse(lvi.SubItems(3).Text) + ts

                    ' DateTimeOriginal is always written; CheckBox2 adds the edit date
                    ' (ModifyDate, tag 306) and CheckBox3 the digitized date (CreateDate, tag
                    ' 36868), by exiftool name or tag number depending on the row.
                    If lvi.Checked Then
                        'exiftool使用のexif変更
                        If CheckBox2.Checked And CheckBox3.Checked Then
                            If exifToolObj.shiftExifTime(filename, dtOriginalNew, _
                                    New String() {"DateTimeOriginal", "ModifyDate", "CreateDate"}) Then
                                bChange = True
                            End If
                        ElseIf CheckBox2.Checked Then
                            If exifToolObj.shiftExifTime(filename, dtOriginalNew, _
                                    New String() {"DateTimeOriginal", "ModifyDate"}) Then
                                bChange = True
                            End If
                        ElseIf CheckBox3.Checked Then
                            If exifToolObj.shiftExifTime(filename, dtOriginalNew, _
                                    New String() {"DateTimeOriginal", "CreateDate"}) Then
                                bChange = True
                            End If
                        Else
                            If exifToolObj.shiftExifTime(filename, dtOriginalNew, _
                                    New String() {"DateTimeOriginal"}) Then
                                bChange = True
                            End If
                        End If
                    Else
                        '独自関数によるexif変更
                        If ExifDateTime.SaveExifByDateTime(filename, dtOriginalNew, 36867) Then
                            bChange = True
                        End If

                        If CheckBox2.Checked Then
                            If ExifDateTime.SaveExifByDateTime(filename, dtOriginalNew, 306) Then
                                bChange = True
                            End If
                        End If

                        If CheckBox3.Checked Then
                            If ExifDateTime.SaveExifByDateTime(filename, dtOriginalNew, 36868) Then
                                bChange = True
                            End If
                        End If
                    End If

                    '-- ファイル作成日更新処理
                    If bChange Then
                        If CheckBox1.Checked Then
                            File.SetCreationTime(filename, dtOriginalNew)
                            File.SetLastWriteTime(filename, dtOriginalNew)
                        Else
                            File.SetCreationTime(filename, dtOriginal)
                            File.SetLastWriteTime(filename, dtModify)
                        End If
                        sucCount += 1
                    End If

                    'リストアイテムの再表示
                    changeListItem(lvi)

                    i += 1
                Next

                If (sucCount = i) Then
                    MessageBox.Show("変換が完了しました。")
                Else
                    MessageBox.Show("変換ができないファイルがありました。" & CStr(i - sucCount) & "個")
                End If
                unlockControl()
            End If
        Else
            MessageBox.Show("基準になるファイルが選択されていません")
        End If
    End Sub

    ''' <summary>
    ''' Reads the file again rather than trusting the row, so the row shows what was actually
    ''' written; any failure leaves the row partly updated and is swallowed.
    ''' </summary>
    Private Sub changeListItem(ByRef item As ListViewItem)
        Dim filename As String

        Try
            filename = item.Tag
            item.SubItems(0).Text = Path.GetFileName(filename)
            item.SubItems(1).Text = File.GetCreationTime(filename).ToString
            item.SubItems(2).Text = File.GetLastWriteTime(filename).ToString

            ' The checked state, not a fresh probe, picks the reader, matching the writer btnGo
            ' used for this row.
            If item.Checked Then
                Dim exifValue As String
                Dim ht As Hashtable = exifToolObj.getExif(filename, exifValue)
                If ht.Count > 0 Then
                    item.SubItems(3).Text = CDate(ht(36867)).ToString
                    item.SubItems(4).Text = CDate(ht(306)).ToString
                    item.SubItems(5).Text = CDate(ht(36868)).ToString
                    ' Label4 is set before the picker so the picker's ValueChanged measures
                    ' against the new reference and the offset comes out as zero.
                    Label4.Text = CDate(ht(36867)).ToString("yyyy年MM月dd日 HH時mm分ss秒")
                    ' DateTimePicker throws when the value is outside its MinDate to MaxDate
                    ' range; the picker then keeps its previous value.
                    Try
                        DateTimePicker2.Value = CDate(ht(36867))
                    Catch ex As Exception
                    End Try
                    dispExif2(ht, filename)
                End If
            Else
                Dim exi As New Exif
                exi.CreateExif(filename)
                item.SubItems(3).Text = exi.DateTimeOriginal.ToString
                item.SubItems(4).Text = exi.DateTimeEdit.ToString
                item.SubItems(5).Text = exi.DateTimeDigitized.ToString
                Label4.Text = exi.DateTimeOriginal.ToString("yyyy年MM月dd日 HH時mm分ss秒")
                Try
                    DateTimePicker2.Value = exi.DateTimeOriginal
                Catch ex As Exception
                End Try
                dispExif(exi, filename)
            End If
            ' Written last, after the picker's ValueChanged has run, so the offset always restarts
            ' at zero for the refreshed file.
            TextBox1.Text = "00:00:00"
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
    End Sub

    ''' <summary>
    ''' Also fires when the selection is cleared, hence the count check; the first selected row
    ''' drives the detail pane, the labels and the preview.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim filename As String
        Dim exi As Exif
        If ListView1.SelectedItems.Count > 0 Then

            lockControl()

            filename = ListView1.SelectedItems(0).Tag
            exi = New Exif
            ' Unlike changeListItem this probes the Exif class first regardless of the checked
            ' state, as addList did.
            If exi.CreateExif(filename) Then
                Label4.Text = exi.DateTimeOriginal.ToString("yyyy年MM月dd日 HH時mm分ss秒")
                Try
                    DateTimePicker2.Value = exi.DateTimeOriginal
                Catch ex As Exception
                End Try
                TextBox1.Text = "00:00:00"
                dispExif(exi, filename)
            Else
                Dim exifValue As String
                Dim ht As Hashtable = exifToolObj.getExif(filename, exifValue)
                If ht.Count > 0 Then
                    Label4.Text = CDate(ht(36867)).ToString("yyyy年MM月dd日 HH時mm分ss秒")
                    dispExif2(ht, filename)
                End If
                Try
                    DateTimePicker2.Value = CDate(ht(36867))
                Catch ex As Exception
                End Try
                TextBox1.Text = "00:00:00"

            End If

            ' Preview falls back in three steps: the file itself decoded by GDI+, then a thumbnail
            ' produced by exiftool, then a plain gray 257 by 213 bitmap.
            Try
                PictureBox1.Image = CreateImage(filename)
            Catch ex As Exception
                Dim img As Image = Nothing
                If Not exifToolObj.createThumbnailImage(filename, img) Then
                    img = New Bitmap(257, 213)
                    Dim g As Graphics = Graphics.FromImage(img)

                    'グレーで塗りつぶす
                    g.FillRectangle(Brushes.Gray, _
                                    g.VisibleClipBounds)
                    g.Dispose()
                End If
                PictureBox1.Image = img
            End Try

            unlockControl()

        End If
    End Sub

    ''' <summary>
    ''' The drop is offered as Copy only when every dragged path exists as a file or folder; one
    ''' missing path leaves Effect at None and the drop is refused.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
            For i As Integer = 0 To files.Length - 1
                If Not File.Exists(files(i)) AndAlso Not Directory.Exists(files(i)) Then
                    Exit Sub
                End If
            Next
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Same gathering as the start-up arguments in Load, but from index 0, since dropped data holds
    ''' no program path.
    ''' </summary>
    Private Sub ListView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        lockControl()

        Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
        Dim Dx As Integer = 1
        Dim filenames() As String

        For i As Integer = 0 To files.Length - 1
            If File.Exists(files(i)) Then
                'ファイルの時はリストに追加
                ReDim Preserve filenames(Dx)
                filenames(Dx) = files(i)
                Dx += 1
            End If
            If Directory.Exists(files(i)) Then
                Try
                    Dim fls() As String = Directory.GetFiles(files(i) + Path.DirectorySeparatorChar, "*.*", SearchOption.AllDirectories)
                    addList(fls)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        Next

        Try
            addList(filenames)
        Catch ex As Exception
            'エラーは無視(読み込み可能なファイルが無かった)
        End Try

        unlockControl()

    End Sub

    ''' <summary>
    ''' Turns a picked date into an offset from Label4. Example: label 2020/05/01 10:30:00 and
    ''' picker 2020/05/01 12:00:00 give "01:30:00"; a day or more shows as "1.01:30:00", an earlier
    ''' date as "-01:30:00".
    ''' </summary>
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        Try
            Dim ts As TimeSpan = DateTimePicker2.Value - DateTime.Parse(Label4.Text)
            TextBox1.Text = ts.ToString
        Catch ex As Exception
            '無効な時差は無視
        End Try
    End Sub

    ''' <summary>
    ''' Enter applies the typed offset to the picker, which raises ValueChanged and rewrites the box
    ''' in TimeSpan's own form, e.g. "1:30" becomes "01:30:00".
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            Try
                Dim ts As TimeSpan = TimeSpan.Parse(TextBox1.Text)
                DateTimePicker2.Value = DateTime.Parse(Label4.Text) + ts
            Catch ex As Exception
                '無効な時差は無視
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as Enter, so leaving the box also applies the offset; text that does not parse leaves
    ''' both controls as they are.
    ''' </summary>
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        Try
            Dim ts As TimeSpan = TimeSpan.Parse(TextBox1.Text)
            DateTimePicker2.Value = DateTime.Parse(Label4.Text) + ts
        Catch ex As Exception
            '無効な時差は無視
        End Try
    End Sub

    Private Sub changeCreateTimeToExif()
        ' The embedded exif.jpg supplies a set of property items to copy into files without EXIF.
        ' If it has none, the method does nothing, not even the prompt.
        ' libgdiplus reads property items only from an image opened from a path, so the embedded
        ' exif.jpg is copied to a temporary file and opened from there.
        Dim tempExif As String = Path.GetTempFileName()
        ' The resource is looked up next to the form's type, so its name is qualified by the
        ' form's namespace.
        Using rs As Stream = Me.GetType.Assembly.GetManifestResourceStream(Me.GetType, "exif.jpg"), fs As FileStream = File.Create(tempExif)
            rs.CopyTo(fs)
        End Using
        Dim bmp As New Bitmap(tempExif)
        Dim pis() As System.Drawing.Imaging.PropertyItem
        Dim i As Integer

        ' pis is read once and its items are reused for every row; each row overwrites the date
        ' and text fields before they are written, so nothing carries over from one file.
        If (Not bmp.PropertyItems Is Nothing) AndAlso (bmp.PropertyItems.Length <> 0) Then
            pis = bmp.PropertyItems
            If MessageBox.Show("ファイル作成日時でExif情報の日時情報を書き換えます。" & _
                               vbCrLf & "Exif情報の無い画像はExif情報を新規に作成します。" & _
                           vbCrLf & "よろしいですか？", _
                "ファイル日時でExifデータを書き換える", _
                MessageBoxButtons.OKCancel) = DialogResult.OK Then

                ProgressBar1.Value = 0
                lockControl()
                ProgressBar1.Maximum = ListView1.Items.Count
                i = 1

                For Each lvi As ListViewItem In ListView1.Items
                    Dim filename As String
                    Dim dtOriginal As DateTime
                    Dim STR_DATE As String
                    Dim bStr_DATE() As Byte
                    Dim bStr_prog() As Byte

                    ProgressBar1.Value = i
                    Application.DoEvents()

                    filename = lvi.Tag

                    ''ファイル日時の取得
                    dtOriginal = File.GetCreationTime(filename)
                    ' EXIF ASCII values end in a NUL byte. Example: "2020:05:01 10:30:00" is 19
                    ' characters, and the NUL makes it 20 bytes.
                    STR_DATE = dtOriginal.ToString("yyyy:MM:dd HH:mm:ss") + Chr(0)
                    bStr_DATE = System.Text.Encoding.ASCII.GetBytes(STR_DATE)
                    bStr_prog = System.Text.Encoding.ASCII.GetBytes("ExifDate" & Chr(0))

                    ' The file's creation time goes into the original, edit and digitized dates;
                    ' the results of these writes are not checked, and the final message always
                    ' reports completion.
                    If lvi.Checked Then
                        'exiftoolによる書き換え
                        If exifToolObj.shiftExifTime(filename, dtOriginal, _
                            New String() {"DateTimeOriginal", "ModifyDate", "CreateDate"}) Then

                        End If
                    Else
                        Dim exi As New Exif
                        If exi.CreateExif(filename) Then
                            'タグの更新
                            ExifDateTime.SaveExifByDateTime(filename, dtOriginal, 36867)
                            ExifDateTime.SaveExifByDateTime(filename, dtOriginal, 306)
                            If ExifDateTime.SaveExifByDateTime(filename, dtOriginal, 36868) Then

                            End If
                        Else
                            'exifを持っていないので追加
                            Dim bmp2 As Bitmap = CreateImage(filename)
                            ' Every template item is copied, with the three date tags set to the
                            ' creation time and the three name tags (271, 272, 305 per the case
                            ' labels) set to "ExifDate".
                            For Each pi As System.Drawing.Imaging.PropertyItem In pis
                                Select Case pi.Id
                                    Case 36867 '原画像データの生成日時
                                        pi.Value = bStr_DATE
                                    Case 36868 'デジタルデータの作成日時
                                        pi.Value = bStr_DATE
                                    Case 306 '画像データの作成日時
                                        pi.Value = bStr_DATE
                                    Case 271 '機器メーカー名
                                        pi.Value = bStr_prog
                                    Case 272 '機器モデル名
                                        pi.Value = bStr_prog
                                    Case 305 '画像作成プログラム名
                                        pi.Value = bStr_prog
                                End Select
                                ' Len must match the new byte count, or the item would describe
                                ' the template's value length.
                                pi.Len = pi.Value.Length 'Lengthを変更する

                                bmp2.SetPropertyItem(pi)
                            Next

                            Try
                                bmp2.Save(filename, System.Drawing.Imaging.ImageFormat.Jpeg)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                            End Try
                            bmp2.Dispose()
                        End If
                    End If

                    changeListItem(lvi)
                    i += 1
                Next

                MessageBox.Show("変換が完了しました。")
                unlockControl()
            End If
        End If

        ' Disposed before the delete because a Bitmap opened from a path keeps that file open;
        ' this also runs when the prompt is cancelled.
        bmp.Dispose()
        File.Delete(tempExif)

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        'ファイル日時の日時でexifを書き換え
        changeCreateTimeToExif()
    End Sub

    ''' <summary>
    ''' Modifier keys are not checked, so Ctrl+C also matches C and copies.
    ''' </summary>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                openFile()

            Case Keys.A
                showExifTool()

            Case Keys.T
                editCreationTime()

            Case Keys.C
                copyExifData()
        End Select
    End Sub

    ''' <summary>
    ''' Passes the path to Process.Start, which opens it with the program Windows associates with
    ''' its type.
    ''' </summary>
    Private Sub openFile()
        'ファイルを開く
        If ListView1.SelectedItems.Count > 0 Then
            Dim filename As String
            filename = ListView1.SelectedItems(0).Tag
            If File.Exists(filename) Then
                Process.Start(filename)
            End If
        End If
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        '日時の手入力
        editCreationTime()
    End Sub

    ''' <summary>
    ''' Sets only the file's creation time of the first selected row; its EXIF dates and last-write
    ''' time stay as they are.
    ''' </summary>
    Private Sub editCreationTime()
        If ListView1.SelectedItems.Count > 0 Then
            Dim dp As New DateTimeDialog
            Dim t As DateTime
            dp.Text = "ファイル作成日時の変更"
            dp.labelMessage.Text = "作成日時を入力して下さい。"
            dp.textDate.Text = Me.defaultDateTime.ToString("yyyy/MM/dd")
            dp.textTime.Text = Me.defaultDateTime.ToString("HH:mm:ss")
            If dp.ShowDialog() = DialogResult.OK Then
                'DateTimeに変換してファイル作成時刻書き換え
                Try
                    ' Date and time boxes are joined with a space and parsed together; a bad entry
                    ' shows the parse error and changes nothing.
                    t = DateTime.Parse(dp.textDate.Text & " " & dp.textTime.Text)
                    System.IO.File.SetCreationTime(ListView1.SelectedItems(0).Tag, t)
                    changeListItem(ListView1.SelectedItems(0))
                    Me.defaultDateTime = t
                Catch ex As Exception
                    System.Windows.Forms.MessageBox.Show(ex.Message)
                End Try
            End If
            dp.Dispose()
        End If
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        'EXIF情報のコピー
        copyExifData()
    End Sub

    ''' <summary>
    ''' Copies the detail list, which shows the last file displayed, as one "label&lt;Tab&gt;value"
    ''' line per row ending in CRLF.
    ''' </summary>
    Private Sub copyExifData()
        If ListView1.SelectedItems.Count > 0 Then
            Dim cpstr As String = ""
            For Each li As ListViewItem In ListView2.Items
                cpstr = cpstr & li.SubItems(0).Text & vbTab & _
                    li.SubItems(1).Text & vbCrLf
            Next
            Clipboard.SetText(cpstr)

            MessageBox.Show(ListView1.SelectedItems(0).SubItems(0).Text & "のExif情報をクリップボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Renames every listed file to its creation time and first writes that same time into tag
    ''' 36867 of files the Exif class can read; checked rows go through the Exif class here too.
    ''' </summary>
    Private Sub changeFileNameFromExifDateTime()
        If MessageBox.Show("Exif情報の日時情報でファイル名を書き換えます。" & _
                           vbCrLf & "Exif情報の無い画像はファイル作成日を使用します。" & _
                       vbCrLf & "よろしいですか？", _
            "Exif情報の日時でファイル名を書き換える", _
            MessageBoxButtons.OKCancel) = DialogResult.OK Then

            ProgressBar1.Value = 0
            lockControl()
            ProgressBar1.Maximum = ListView1.Items.Count
            Dim i As Integer = 1

            For Each lvi As ListViewItem In ListView1.Items
                Dim dtOriginal As DateTime
                Dim filename As String
                Dim pathname As String
                Dim newFilename As String

                ProgressBar1.Value = i
                Application.DoEvents()

                filename = lvi.Tag

                ''ファイル日時の取得
                dtOriginal = File.GetCreationTime(filename)

                Dim exi As New Exif
                If exi.CreateExif(filename) Then
                    'タグの更新
                    ExifDateTime.SaveExifByDateTime(filename, dtOriginal, 36867)
                End If


                ' Example: created 2020-05-01 10:30:00, "IMG_1.jpg" becomes
                ' "2020-05-01_103000.jpg" in the same folder with the same extension.
                newFilename = dtOriginal.ToString("yyyy-MM-dd_HHmmss")
                pathname = Path.GetDirectoryName(filename) + Path.DirectorySeparatorChar
                newFilename = pathname + newFilename + Path.GetExtension(filename)
                ' While a name is taken, the time moves on one second at a time:
                ' 2020-05-01_103000, then 2020-05-01_103001.
                ' A file that already has its own name keeps it.
                While File.Exists(newFilename) AndAlso newFilename <> filename
                    'ファイル名が被っている場合は1秒ずつ増やしていく
                    dtOriginal = dtOriginal + New TimeSpan(0, 0, 0, 1)
                    newFilename = dtOriginal.ToString("yyyy-MM-dd_HHmmss")
                    newFilename = pathname + newFilename + Path.GetExtension(filename)
                End While

                ' If the move fails the row keeps its old path; either way the Tag is updated so
                ' later actions and the duplicate check use the current name.
                Try
                    File.Move(filename, newFilename)
                Catch ex As Exception
                    newFilename = filename
                End Try
                lvi.Tag = newFilename

                'リストアイテムの再表示
                changeListItem(lvi)

                i += 1
            Next

            MessageBox.Show("変換が完了しました。")
            unlockControl()
        End If
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        'Exifファイル日時でファイル名の書き換え
        changeFileNameFromExifDateTime()
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        openFile()
    End Sub

    ''' <summary>
    ''' Opens the ntpDialog form modally and frees it after it closes.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Dim frm As New ntpDialog
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Edits the extension list that exifToolObj uses to decide which file types it reads.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        ' OpenSubKey works here because Load already created the key; only its full name is used,
        ' for Registry.GetValue.
        Dim exts() As String = Registry.GetValue(Registry.CurrentUser.OpenSubKey(gREGKEY).ToString, _
                                            "extension", New String() {"jpeg", "jpg", "DNG", "ARW"})
        Dim frm As New MultiInputBox
        Dim str As String

        frm.Text = "拡張子の設定"
        frm.Label1.Text = "読み込みたいファイルタイプを追加・削除して下さい。" & vbCrLf & _
                          "拡張子は1行に1個指定して下さい。" & vbCrLf & _
                          "大文字小文字は区別しません。" & vbCrLf & _
                          "ファイルタイプの詳細は、以下URLを参照下さい。"
        ' One extension per line for editing, the reverse of the split below.
        str = String.Join(vbCrLf, exts)
        frm.textExtension.Text = str
        frm.textExtension.Select(frm.textExtension.Text.Length, 0)

        If frm.ShowDialog(Me) = DialogResult.OK Then
            ' Lines are split on LF and stray CR is removed. Blank lines stay as empty entries,
            ' so "jpg\r\nDNG\n" becomes {"jpg", "DNG", ""}.
            Dim newExts() As String = frm.textExtension.Text.Split(ControlChars.Lf)
            For i As Integer = 0 To newExts.Length - 1
                newExts(i) = newExts(i).Replace(vbCr, "")
            Next
            ' A String array is stored as a multi-string value, the same form Load reads back;
            ' files already listed are not re-filtered.
            Registry.SetValue(Registry.CurrentUser.OpenSubKey(gREGKEY).ToString, "extension", newExts)
            exifToolObj.setFileTypes(newExts)
        End If
        frm.Dispose()

    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        showExifTool()
    End Sub

    ''' <summary>
    ''' Runs exiftool on the first selected file and shows its full text output in a modal window;
    ''' the Yes/No answer chooses Japanese output.
    ''' </summary>
    Private Sub showExifTool()
        If ListView1.SelectedItems.Count > 0 Then
            Dim filename As String

            filename = ListView1.SelectedItems(0).Tag
            If File.Exists(filename) Then
                '日本語出力をするか選択
                Dim isjp As Boolean = False
                If MessageBox.Show("出力結果は日本語にしますか？", "選択画面", _
                                   MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    isjp = True
                End If

                Dim str As String = exifToolObj.getExifResult(filename, isjp)
                Dim frm As New ExifResult

                frm.TextBox1.Text = str
                frm.ShowDialog()
                frm.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the first selected row and selects the row that takes its place. Example: with 5
    ''' rows, removing index 2 selects the new index 2; removing index 4 leaves 4 rows, so index 3
    ''' is selected.
    ''' </summary>
    Private Sub btnClearItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearItem.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim index As Integer = ListView1.SelectedItems(0).Index
            ListView1.Items.RemoveAt(index)
            If ListView1.Items.Count > index Then
                ListView1.Items(index).Selected = True
                ListView1.Focus()
            Else
                If ListView1.Items.Count > 0 Then
                    ListView1.Items(ListView1.Items.Count - 1).Selected = True
                    ListView1.Focus()
                End If
            End If
        End If
    End Sub

End Class
End Namespace
