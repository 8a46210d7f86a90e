Namespace Tests
''' <summary>実行 (時差の分だけ全ての行の Exif 日時をずらす) と exiftool で処理する行</summary>
Public Class ShiftTests
    ''' <summary>
    ''' The original date held by photo.jpg; its other two dates are 30 minutes and one hour later.
    ''' </summary>
    Private Shared ReadOnly Shot As New DateTime(2020, 5, 1, 10, 0, 0)

    ''' <summary>
    ''' The first reply answers the confirmation box and the second the completion box; the returned
    ''' list stays readable after Answer is disposed, since Dispose only stops the timer.
    ''' </summary>
    Private Shared Function Run(f As _2.frmMain, offset As String, Optional reply As DialogResult = DialogResult.OK) As List(Of String)
        f.TextBox1.Text = offset
        Using a As New Answer(Answer.Press(reply), Answer.Press(DialogResult.OK))
            f.btnGo.PerformClick()
            Return a.Messages
        End Using
    End Function

    <Fact>
    Public Sub OwnWriterShiftsOriginalAndTheCheckedTagsAndSetsFileTimes()
        Dim file1 As String = Copy(NewDir(), "photo.jpg")
        Using f As _2.frmMain = OpenMain()
            f.CheckBox1.Checked = True : f.CheckBox2.Checked = True : f.CheckBox3.Checked = True
            Drop(f, file1)
            Dim messages As List(Of String) = Run(f, "-01:30:00")
            ' The offset appears in the confirmation as hours, minutes and seconds, here -1時30分0秒.
            Assert.Equal({"Exif日時を-1時30分0秒ほど変更します。よろしいですか？", "変換が完了しました。"}, messages)
            Dim moved As DateTime = Shot.AddMinutes(-90)
            For Each name As String In {"DateTimeOriginal", "ModifyDate", "CreateDate"}
                ' Checked tags are set to the shifted original date rather than shifted
                ' themselves: ModifyDate was 11:00 and CreateDate 10:30, yet both become 08:30.
                Assert.Equal("2020:05:01 08:30:00", Tag(file1, name))
            Next
            Assert.Equal(moved, File.GetLastWriteTime(file1))
            Assert.Equal(moved.ToString(), f.ListView1.Items(0).SubItems(3).Text)
            Assert.Equal(moved.ToString(), f.ListView1.Items(0).SubItems(2).Text)
            Assert.Equal("00:00:00", f.TextBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UncheckedBoxesLeaveTheirTagsAndFileTimesAreRestored()
        Dim file1 As String = Copy(NewDir(), "photo.jpg")
        Dim written As DateTime = New DateTime(2019, 2, 3, 4, 5, 6)
        File.SetLastWriteTime(file1, written)
        Using f As _2.frmMain = OpenMain()
            f.CheckBox1.Checked = False : f.CheckBox2.Checked = False : f.CheckBox3.Checked = False
            Drop(f, file1)
            ' One day later: only DateTimeOriginal moves, to 2020:05:02 10:00:00.
            Run(f, "1.00:00:00")
        End Using
        Assert.Equal("2020:05:02 10:00:00", Tag(file1, "DateTimeOriginal"))
        Assert.Equal("2020:05:01 11:00:00", Tag(file1, "ModifyDate"))
        Assert.Equal("2020:05:01 10:30:00", Tag(file1, "CreateDate"))
        ' With every box unchecked, the last-write time is put back to its value from before the
        ' run, even though the file was rewritten.
        Assert.Equal(written, File.GetLastWriteTime(file1))
    End Sub

    <Fact>
    Public Sub ExiftoolRowIsListedCheckedShownAndShiftedThroughExiftool()
        Dim dir As String = NewDir()
        Dim only As String = Copy(dir, "exifonly.jpg")
        Using f As _2.frmMain = OpenMain()
            ' CheckBox2 off and CheckBox3 on leave ModifyDate at 11:00 but set CreateDate, so
            ' these two boxes govern those two tags.
            f.CheckBox2.Checked = False : f.CheckBox3.Checked = True
            Drop(f, only)
            Dim row As ListViewItem = f.ListView1.Items.Cast(Of ListViewItem).Single()
            ' The photo readable only through exiftool is listed checked; the truncated file below
            ' is checked the same way.
            Assert.True(row.Checked)
            Assert.Equal(Shot.ToString(), row.SubItems(3).Text)
            Assert.Equal("2020年05月01日 10時00分00秒", f.Label4.Text)
            Assert.Contains("画像入力機器のメーカー名|Canon", Rows(f.ListView2))
            Assert.Equal(16, f.PictureBox1.Image.Width)
            Run(f, "-01:30:00")
            Assert.Equal("2020:05:01 08:30:00", Tag(only, "DateTimeOriginal"))
            Assert.Equal("2020:05:01 11:00:00", Tag(only, "ModifyDate"))
            ' CreateDate was 10:30 in this file, yet it becomes 08:30, the shifted original date,
            ' not 09:00.
            Assert.Equal("2020:05:01 08:30:00", Tag(only, "CreateDate"))
            Assert.Equal(Shot.AddMinutes(-90).ToString(), row.SubItems(3).Text)
        End Using
    End Sub

    <Fact>
    Public Sub FilesThatCannotBeWrittenAreCounted()
        Dim dir As String = NewDir()
        Dim good As String = Copy(dir, "photo.jpg", "good.jpg"), bad As String = Path.Combine(dir, "bad.jpg")
        ' exiftool が読めても書けない、Exif の後ろで切れた JPEG
        Dim bytes As Byte() = File.ReadAllBytes(good)
        ' Index of the first FF E1 byte pair, the APP1 marker that holds the Exif data.
        Dim app1 As Integer = Enumerable.Range(0, bytes.Length - 1).First(Function(i) bytes(i) = &HFF AndAlso bytes(i + 1) = &HE1)
        ' The two bytes after the marker give the segment length big-endian, counting themselves:
        ' with the marker at 2 and length 0x0100, the copy keeps 2 + 2 + 256 = 260 bytes and drops
        ' everything after the segment.
        File.WriteAllBytes(bad, bytes.Take(app1 + 2 + bytes(app1 + 2) * 256 + bytes(app1 + 3)).ToArray())
        Using f As _2.frmMain = OpenMain()
            Drop(f, good, bad)
            Assert.True(f.ListView1.Items(1).Checked)
            Dim messages As List(Of String) = Run(f, "00:00:10")
            ' The last message reports how many files failed, here one, while the good file is
            ' still shifted by 10 seconds.
            Assert.Equal("変換ができないファイルがありました。1個", messages.Last())
            Assert.Equal("2020:05:01 10:00:10", Tag(good, "DateTimeOriginal"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelWritesNothingAndNoSelectionIsRefused()
        Dim file1 As String = Copy(NewDir(), "photo.jpg")
        Using f As _2.frmMain = OpenMain()
            Drop(f, file1)
            ' Cancelling the confirmation ends the run, so it is the only message, and the date
            ' stays at 10:00.
            Assert.Equal("Exif日時を-0時30分0秒ほど変更します。よろしいですか？", Run(f, "-00:30:00", DialogResult.Cancel).Single())
            Assert.Equal("時差が正しくありません。", Run(f, "abc").Single())
            Assert.Equal("2020:05:01 10:00:00", Tag(file1, "DateTimeOriginal"))
            f.ListView1.SelectedItems(0).Selected = False
            ' The selected row is the reference file, so a run with no selection is refused.
            Assert.Equal("基準になるファイルが選択されていません", Run(f, "01:00:00").Single())
        End Using
    End Sub

    <Fact>
    Public Sub Version11RefusesBadOffsetAndFinishesARowWithoutOriginalDate()
        Dim file1 As String = Copy(NewDir(), "photo.jpg")
        ' An empty assignment deletes DateTimeOriginal, so version 1.1 has to handle a row without
        ' it.
        Retag(file1, "-DateTimeOriginal=")
        Using f As New _1.frmMain
            f.Show()
            Drop(f, file1)
            f.CheckBox2.Checked = False : f.CheckBox3.Checked = False
            f.TextBox1.Text = "abc"
            ' With no replies queued, the error box is closed with Cancel.
            Using a As New Answer()
                f.btnGo.PerformClick()
                Assert.Equal("時差が正しくありません。", a.Messages.Single())
            End Using
            f.TextBox1.Text = "01:00:00"
            Using a As New Answer(Answer.Press(DialogResult.OK), Answer.Press(DialogResult.OK))
                f.btnGo.PerformClick()
                Assert.Equal("変換が完了しました。", a.Messages.Last())
            End Using
            Assert.True(f.btnGo.Enabled)
        End Using
    End Sub
End Class
End Namespace
