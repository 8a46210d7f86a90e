Imports System.Text
Imports Microsoft.Win32

Namespace Tests
''' <summary>ツールバーのボタンとキー (1.2 のメインフォーム)</summary>
Public Class ToolTests
    Private Shared ReadOnly Made As New DateTime(2019, 2, 3, 4, 5, 6)

    ''' <summary>一覧に1枚載せる。Mono の作成日時は更新日時と変更日時の早い方なので、更新日時で決める</summary>
    Private Shared Function Listed(f As _2.frmMain, source As String, Optional name As String = Nothing, Optional dir As String = Nothing) As String
        Dim file1 As String = Copy(If(dir, NewDir()), source, name)
        ' Made is in the past, so it is also the earlier of the two times and becomes the file's
        ' creation time.
        File.SetLastWriteTime(file1, Made)
        Drop(f, file1)
        Return file1
    End Function

    <Fact>
    Public Sub CreationTimeTypedByHandIsSetAndOfferedNextTimeUnlessInvalid()
        Dim offered As New List(Of String)
        ' Each reply records the date and time the dialog offers, types new ones and presses OK.
        Dim typeIn As Func(Of String, String, Action(Of Form)) =
            Function(d, t) Sub(f)
                               Dim dlg As _2.DateTimeDialog = f
                               offered.Add(dlg.textDate.Text & " " & dlg.textTime.Text)
                               dlg.textDate.Text = d
                               dlg.textTime.Text = t
                               dlg.btnOk.PerformClick()
                           End Sub
        Using f As _2.frmMain = OpenMain()
            Listed(f, "photo.jpg")
            ' Replies in order: the toolbar dialog gets a valid time, the first T dialog an
            ' invalid 13th month, OK closes the error box, and the second T dialog gets a valid
            ' time again.
            Using a As New Answer(typeIn("2018/07/08", "09:10:11"), typeIn("2018/13/40", "09:10:11"), Answer.Press(DialogResult.OK), typeIn("2018/07/08", "09:10:11"))
                f.ToolStripButton2.PerformClick()
                Raise(f.ListView1, "OnKeyDown", New KeyEventArgs(Keys.T))
                Raise(f.ListView1, "OnKeyDown", New KeyEventArgs(Keys.T))
                ' Only the invalid date raised a message box.
                Assert.Single(a.Messages)
            End Using
        End Using
        ' The first offer is skipped; both later dialogs offer the last valid entry, so the
        ' rejected "2018/13/40" was not kept.
        Assert.Equal({"2018/07/08 09:10:11", "2018/07/08 09:10:11"}, offered.Skip(1))
    End Sub

    <Fact>
    Public Sub InternetTimeFromLocalServerIsCloseToPcTime()
        Dim diff As String = Nothing
        Using f As _2.frmMain = OpenMain(),
              a As New Answer(Sub(d)
                                  Dim dlg As _2.ntpDialog = d
                                  dlg.textServer.Text = "127.0.0.1"
                                  dlg.btnGet.PerformClick()
                                  ' Read inside the reply, while the dialog is still open.
                                  diff = dlg.labelDiff.Text
                                  dlg.Close()
                              End Sub)
            f.ToolStripButton5.PerformClick()
        End Using
        Assert.EndsWith("秒", diff)
        ' A label such as "+0.012秒" loses its 秒, parses to 0.012 and must be within 5 seconds
        ' either way.
        Assert.InRange(Math.Abs(Double.Parse(diff.TrimEnd("秒"c))), 0, 5)
    End Sub

    <Fact>
    Public Sub EmbeddedTemplateHoldsTheSixTagsInIntelOrder()
        Dim tmp As String = Path.Combine(NewDir(), "exif.jpg")
        ' The template is embedded under its folder-qualified name and copied to disk so that
        ' exiftool and GDI+ can open it.
        Using rs As Stream = GetType(_2.frmMain).Assembly.GetManifestResourceStream("ExifDate1._2.exif.jpg"), fs As FileStream = File.Create(tmp)
            rs.CopyTo(fs)
        End Using
        Assert.Equal("Little-endian (Intel, II)", Tag(tmp, "ExifByteOrder"))
        Using img As Image = Image.FromFile(tmp)
            ' xUnit's Subset checks that all six tags, Make, Model, Software, DateTime,
            ' DateTimeOriginal and DateTimeDigitized, occur among the image's property IDs.
            Assert.Subset(img.PropertyIdList.ToHashSet(), New HashSet(Of Integer)({271, 272, 305, 306, 36867, 36868}))
        End Using
    End Sub

    <Fact>
    Public Sub CreationTimeBecomesTheExifDates()
        Using f As _2.frmMain = OpenMain()
            Dim file1 As String = Listed(f, "photo.jpg")
            Using a As New Answer(Answer.Press(DialogResult.OK), Answer.Press(DialogResult.OK))
                ' The two OK replies answer the confirmation and completion boxes.
                f.ToolStripButton1.PerformClick()
            End Using
            For Each name As String In {"DateTimeOriginal", "ModifyDate", "CreateDate"}
                ' All three dates become Made, the creation time fixed by Listed.
                Assert.Equal("2019:02:03 04:05:06", Tag(file1, name))
            Next
            Assert.Equal(Made.ToString(), f.ListView1.Items(0).SubItems(3).Text)
        End Using
    End Sub

    <Fact>
    Public Sub RenameByCreationTimeMovesOnOneSecondPerClash()
        Using f As _2.frmMain = OpenMain()
            Dim dir As String = NewDir()
            Listed(f, "photo.jpg", "a.jpg", dir)
            Listed(f, "photo.jpg", "b.jpg", dir)
            Using a As New Answer(Answer.Press(DialogResult.OK), Answer.Press(DialogResult.OK))
                ' Both files have creation time 04:05:06: the first takes that name, and the clash
                ' moves the second on one second to 04:05:07.
                f.ToolStripButton4.PerformClick()
            End Using
            Assert.Equal({"2019-02-03_040506.jpg", "2019-02-03_040507.jpg"}, Directory.GetFiles(dir).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(s) s))
            Assert.Equal({"2019-02-03_040506.jpg", "2019-02-03_040507.jpg"}, f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            ' Items(1).Tag holds the renamed file's path; its DateTimeOriginal is 04:05:06, the
            ' creation time, not the one-second-later time in its name.
            Assert.Equal("2019:02:03 04:05:06", Tag(f.ListView1.Items(1).Tag, "DateTimeOriginal"))

            ' もう作成日時の名前を持つファイルは、その名前のまま
            For Each p As String In Directory.GetFiles(dir)
                ' Resets the write times changed by the renaming, so both files again have
                ' creation time 04:05:06.
                File.SetLastWriteTime(p, Made)
            Next
            Using a As New Answer(Answer.Press(DialogResult.OK), Answer.Press(DialogResult.OK))
                f.ToolStripButton4.PerformClick()
            End Using
            ' Neither file is renamed, not even the 04:05:07 one whose creation time is now
            ' 04:05:06.
            Assert.Equal({"2019-02-03_040506.jpg", "2019-02-03_040507.jpg"}, Directory.GetFiles(dir).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(s) s))
        End Using
    End Sub

    <Fact>
    Public Sub DetailsPaneGoesToClipboard()
        Using f As _2.frmMain = OpenMain()
            Listed(f, "photo.jpg")
            Using a As New Answer(Answer.Press(DialogResult.OK))
                f.ToolStripButton3.PerformClick()
                ' The confirmation names the file whose details were copied.
                Assert.Equal("photo.jpgのExif情報をクリップボードにコピーしました。", a.Messages.Single())
            End Using
            Dim text As String = Clipboard.GetText()
            ' The copied text has one tab-separated name and value pair per CRLF line, with the
            ' file name first.
            Assert.StartsWith("ファイル名" & vbTab & "photo.jpg" & vbCrLf & "原画像生成日時" & vbTab & New DateTime(2020, 5, 1, 10, 0, 0).ToString() & vbCrLf, text)
        End Using
    End Sub

    <Fact>
    Public Sub ExiftoolReportInJapaneseWithItsFourMenuItems()
        Dim saved As String = Path.Combine(NewDir(), "report.txt")
        Dim shown As String = Nothing, selected As String = Nothing, copied As String = Nothing, copiedAll As String = Nothing
        Dim copyError As Exception = Nothing
        Using f As _2.frmMain = OpenMain()
            Listed(f, "photo.jpg")
            ' The A key opens, in order, a question answered Yes, the ExifResult window, and a
            ' save dialog given the saved path.
            Using a As New Answer(Answer.Press(DialogResult.Yes),
                                  Sub(d)
                                      Dim r As _2.ExifResult = d
                                      shown = r.TextBox1.Text
                                      ' Copy with nothing selected must not throw; any exception
                                      ' is kept and asserted after the dialogs close.
                                      Try ' 選択が無いときは何もしない
                                          r.コピーToolStripMenuItem.PerformClick()
                                      Catch ex As Exception
                                          copyError = ex
                                      End Try
                                      r.すべて選択ToolStripMenuItem.PerformClick()
                                      selected = r.TextBox1.SelectedText
                                      ' Selects the first 10 characters, which Copy alone must put
                                      ' on the clipboard.
                                      r.TextBox1.Select(0, 10)
                                      r.コピーToolStripMenuItem.PerformClick()
                                      copied = Clipboard.GetText()
                                      r.全てコピーToolStripMenuItem.PerformClick()
                                      copiedAll = Clipboard.GetText()
                                      ' Saving opens the save dialog, which the third reply
                                      ' answers.
                                      r.保存ToolStripMenuItem.PerformClick()
                                      r.OK.PerformClick()
                                  End Sub,
                                  Answer.Click("Save", saved))
                Raise(f.ListView1, "OnKeyDown", New KeyEventArgs(Keys.A))
            End Using
        End Using
        Assert.Null(copyError)
        Assert.Contains("メーカー" & vbTab & "Canon" & vbCrLf, shown)
        Assert.Equal(shown, selected)
        Assert.Equal(shown.Substring(0, 10), copied)
        Assert.Equal(shown, copiedAll)
        ' The saved report is written in Shift_JIS and must equal the shown text.
        Assert.Equal(shown, File.ReadAllText(saved, Encoding.GetEncoding("shift_jis")))
    End Sub

    <Fact>
    Public Sub FileTypeListIsKeptInRegistryAndFiltersExiftoolRows()
        Using f As _2.frmMain = OpenMain()
            Using a As New Answer(Sub(d)
                                      Dim m As _2.MultiInputBox = d
                                      Assert.StartsWith("jpeg" & vbCrLf & "jpg", m.textExtension.Text)
                                      ' Mixed line endings, vbCrLf and Environment.NewLine, must
                                      ' both split into separate entries.
                                      m.textExtension.Text = "DNG" & vbCrLf & "ARW" & Environment.NewLine & "png"
                                      m.btnOk.PerformClick()
                                  End Sub)
                f.ToolStripButton6.PerformClick()
            End Using
            Try
                ' The entries are stored in the registry as a string array, in order and with
                ' their case kept.
                Assert.Equal({"DNG", "ARW", "png"}, Registry.GetValue("HKEY_CURRENT_USER\" & _2.frmMain.gREGKEY, "extension", Nothing))
                Listed(f, "exifonly.jpg")
                ' With jpeg gone from the list, the photo that needs exiftool is not listed at
                ' all.
                Assert.Equal(0, f.ListView1.Items.Count)
            Finally
                ' Removing the value afterwards lets other tests see the default list that starts
                ' with jpeg.
                Registry.CurrentUser.OpenSubKey(_2.frmMain.gREGKEY, True).DeleteValue("extension")
            End Try
        End Using
    End Sub

End Class
End Namespace
