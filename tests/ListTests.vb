Namespace Tests
''' <summary>一覧への追加、消去、行の選択と時差の入力 (1.2 のメインフォーム)</summary>
Public Class ListTests
    <Fact>
    Public Sub AddFolderAddsReadableFilesRecursivelyAndSkipsOthers()
        Dim dir As String = NewDir()
        Copy(dir, "photo.jpg", "a.jpg")
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        Copy(dir, "photo-mm.jpg", "sub/b.jpg")
        File.WriteAllText(Path.Combine(dir, "note.txt"), "not a photo")
        ' The Answer presses OK in the folder dialog, whose SelectedPath is preset to dir.
        Using f As _2.frmMain = OpenMain(), a As New Answer(Answer.Click("OK"))
            f.FolderBrowserDialog1.SelectedPath = dir
            f.btnAddFolder.PerformClick()
            ' Sorted because the order of the recursive walk is not fixed; note.txt is left out
            ' while sub/b.jpg is found.
            Assert.Equal({"a.jpg", "b.jpg"}, f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s))
        End Using
    End Sub

    <Fact>
    Public Sub AddFilesAddsSeveralAndRemembersTheirFolder()
        Dim dir As String = NewDir()
        Copy(dir, "photo.jpg", "a.jpg")
        Copy(dir, "photo.jpg", "b.jpg")
        ' Types both quoted names into the open dialog's file box, selecting two files at once.
        Using f As _2.frmMain = OpenMain(), a As New Answer(Answer.Click("Open", """a.jpg"" ""b.jpg"""))
            f.OpenFileDialog1.InitialDirectory = dir
            f.btnAddFile.PerformClick()
            Assert.Equal(2, f.ListView1.Items.Count)
            ' After the add, InitialDirectory still points at dir for the next dialog.
            Assert.Equal(dir, f.OpenFileDialog1.InitialDirectory)
        End Using
    End Sub

    <Fact>
    Public Sub DropAcceptsExistingPathsOnlyAndAddsFilesAndFolders()
        Dim dir As String = NewDir(), inner As String = NewDir()
        Dim file1 As String = Copy(dir, "photo.jpg", "a.jpg")
        Copy(inner, "photo.jpg", "b.jpg")
        Using f As _2.frmMain = OpenMain()
            ' One missing path among existing ones makes DragEnter refuse the whole drop with
            ' Effect None.
            Dim bad As New DragEventArgs(New DataObject(DataFormats.FileDrop, {file1, dir & "/missing.jpg"}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
            Raise(f.ListView1, "OnDragEnter", bad)
            Assert.Equal(DragDropEffects.None, bad.Effect)

            ' A folder path is accepted too, and on drop the photo inside it, b.jpg, is added.
            Dim good As New DragEventArgs(New DataObject(DataFormats.FileDrop, {file1, inner}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
            Raise(f.ListView1, "OnDragEnter", good)
            Assert.Equal(DragDropEffects.Copy, good.Effect)
            Raise(f.ListView1, "OnDragDrop", good)
            Assert.Equal({"a.jpg", "b.jpg"}, f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s))
        End Using
    End Sub

    <Fact>
    Public Sub ClearOneRowSelectsTheNextAndClearListEmptiesIt()
        Dim dir As String = NewDir()
        Dim files As String() = {Copy(dir, "photo.jpg", "a.jpg"), Copy(dir, "photo.jpg", "b.jpg"), Copy(dir, "photo.jpg", "c.jpg")}
        Using f As _2.frmMain = OpenMain()
            Drop(f, files)
            f.ListView1.Items(0).Selected = True
            ' Clearing the first row moves the selection to the row that takes its place.
            f.btnClearItem.PerformClick()
            Assert.Equal({"b.jpg", "c.jpg"}, f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Assert.Equal("b.jpg", f.ListView1.SelectedItems(0).Text)
            f.ListView1.Items(1).Selected = True
            ' Clearing the last row, c.jpg, moves the selection back to b.jpg, the row before it.
            f.btnClearItem.PerformClick()
            Assert.Equal("b.jpg", f.ListView1.SelectedItems(0).Text)
            f.btnClearList.PerformClick()
            Assert.Equal(0, f.ListView1.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingRowShowsPreviewDetailsDateAndResetsOffset()
        Dim file1 As String = Copy(NewDir(), "photo.jpg")
        Dim shot As New DateTime(2020, 5, 1, 10, 0, 0)
        Using f As _2.frmMain = OpenMain()
            Drop(f, file1)
            f.TextBox1.Text = "01:00:00"
            ' Deselecting and reselecting fires the selection change again after the drop, while
            ' TextBox1 holds a non-zero offset.
            f.ListView1.Items(0).Selected = False
            f.ListView1.Items(0).Selected = True
            Assert.Equal(64, f.PictureBox1.Image.Width)
            Assert.Equal("2020年05月01日 10時00分00秒", f.Label4.Text)
            Assert.Equal(shot, f.DateTimePicker2.Value)
            Assert.Equal("00:00:00", f.TextBox1.Text)
            Dim details As String() = Rows(f.ListView2)
            Assert.Contains("原画像生成日時|" & shot.ToString(), details)
            ' photo.jpg holds an edit date one hour and a digitized date thirty minutes after its
            ' original date.
            Assert.Contains("編集日時|" & shot.AddHours(1).ToString(), details)
            Assert.Contains("デジタル化日時|" & shot.AddMinutes(30).ToString(), details)
            Assert.Contains("露出時間|1/250", details)
            Assert.Contains("画像入力機器のメーカー名|Canon", details)

            ' 読めない撮影日時 (0000:00:00) の写真も載り、2秒の露出は秒で出る
            Dim file2 As String = Copy(NewDir(), "photo.jpg")
            ' -ExposureTime=2 under -n writes 2 seconds as a plain number; the row then shows "2",
            ' whereas 1/250 s above shows as a fraction.
            Retag(file2, "-DateTimeOriginal=""0000:00:00 00:00:00"" -ExposureTime=2")
            f.btnClearList.PerformClick()
            Drop(f, file2)
            details = Rows(f.ListView2)
            ' The unreadable original date is shown as Date.MinValue instead of the row being
            ' dropped.
            Assert.Contains("原画像生成日時|" & Date.MinValue.ToString(), details)
            Assert.Contains("編集日時|" & shot.AddHours(1).ToString(), details)
            Assert.Contains("露出時間|2", details)
        End Using
    End Sub

    <Fact>
    Public Sub OffsetBoxAndPickerFollowEachOther()
        Dim file1 As String = Copy(NewDir(), "photo.jpg")
        Dim shot As New DateTime(2020, 5, 1, 10, 0, 0)
        Using f As _2.frmMain = OpenMain()
            Drop(f, file1)
            ' One day and two hours after the shot appear in TextBox1 in TimeSpan form d.hh:mm:ss,
            ' that is "1.02:00:00".
            f.DateTimePicker2.Value = shot.AddDays(1).AddHours(2)
            Assert.Equal("1.02:00:00", f.TextBox1.Text)

            f.TextBox1.Text = "-1:30"
            ' Enter applies "-1:30" as minus one hour thirty: the picker goes from 10:00 to 08:30,
            ' and the box is rewritten as "-01:30:00".
            Raise(f.TextBox1, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
            Assert.Equal(shot.AddMinutes(-90), f.DateTimePicker2.Value)
            Assert.Equal("-01:30:00", f.TextBox1.Text)

            f.TextBox1.Text = "00:00:30"
            ' Leaving the box applies its value as well, with no Enter: the shot plus 30 seconds.
            Raise(f.TextBox1, "OnLostFocus", EventArgs.Empty)
            Assert.Equal(shot.AddSeconds(30), f.DateTimePicker2.Value)
        End Using
    End Sub
End Class
End Namespace
