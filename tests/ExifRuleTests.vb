Imports System.Text

Namespace Tests
''' <summary>日時の書き込み (_2.ExifDateTime) と exiftool での読み取り (_2.exifTool) の規則</summary>
Public Class ExifRuleTests
    ''' <summary>
    ''' Written in Exif form as "2021:12:31 23:59:58", the string these checks search for and
    ''' compare with.
    ''' </summary>
    Private Shared ReadOnly NewDate As New DateTime(2021, 12, 31, 23, 59, 58)

    <Fact>
    Public Sub WriterFindsTag306InIfd0AndDateTagsInExifIfdInBothByteOrders()
        ' The same writes are repeated on both source photos so the writer is tried in each byte
        ' order.
        For Each source As String In {"photo.jpg", "photo-mm.jpg"}
            Dim file1 As String = Copy(NewDir(), source)
            ' Tag 306 lands in ModifyDate and 36868, one second later, in CreateDate, while
            ' DateTimeOriginal keeps the photo's own value, showing that each call rewrites only
            ' the tag it names.
            Assert.True(_2.ExifDateTime.SaveExifByDateTime(file1, NewDate, 306))
            Assert.True(_2.ExifDateTime.SaveExifByDateTime(file1, NewDate.AddSeconds(1), 36868))
            Assert.Equal("2021:12:31 23:59:58", Tag(file1, "ModifyDate"))
            Assert.Equal("2021:12:31 23:59:59", Tag(file1, "CreateDate"))
            Assert.Equal("2020:05:01 10:00:00", Tag(file1, "DateTimeOriginal"))
        Next
    End Sub

    <Fact>
    Public Sub WrittenDateHasTheExifLayoutAndIsReadBackByExifClass()
        Dim file1 As String = Copy(NewDir(), "photo.jpg")
        Dim before As Byte() = File.ReadAllBytes(file1)
        Assert.True(_2.ExifDateTime.SaveExifByDateTime(file1, NewDate, 36867))
        Dim after As Byte() = File.ReadAllBytes(file1)
        ' Equal lengths show the date is overwritten in place, with no bytes added or removed.
        Assert.Equal(before.Length, after.Length)
        Dim at As Integer = Encoding.ASCII.GetString(after).IndexOf("2021:12:31 23:59:58")
        ' The byte after the 19 date characters must be 0, the terminator of the 20-byte Exif
        ' ASCII value.
        Assert.Equal(0, after(at + 19))
        Dim exi As New _1.Exif
        Assert.True(exi.CreateExif(file1))
        Assert.Equal(NewDate, exi.DateTimeOriginal)
        ' The edit date, not written here, still reads back as the photo's own 2020-05-01 11:00.
        Assert.Equal(New DateTime(2020, 5, 1, 11, 0, 0), exi.DateTimeEdit)
    End Sub

    <Fact>
    Public Sub WriterRefusesFilesWithoutTheTagOrWithoutExif()
        Dim dir As String = NewDir()
        Dim template As String = Path.Combine(dir, "no-gps.jpg")
        File.Copy(Path.Combine(Root, "src/_2/exif.jpg"), template)
        Dim before As Byte() = File.ReadAllBytes(template)
        ' Tag 29 is absent from this template, so the call must fail and leave every byte of the
        ' file unchanged.
        Assert.False(_2.ExifDateTime.SaveExifByDateTime(template, NewDate, 29))
        Assert.Equal(before, File.ReadAllBytes(template))

        Dim text As String = Path.Combine(dir, "note.txt")
        File.WriteAllText(text, "not a photo")
        ' A text file makes both the writer and the reader return False rather than throw.
        Assert.False(_2.ExifDateTime.SaveExifByDateTime(text, NewDate, 36867))
        Assert.False(New _1.Exif().CreateExif(text))
    End Sub

    <Fact>
    Public Sub ExiftoolReadsTagsOfListedFileTypeIgnoringCase()
        ' createExifTool runs with stubs as the current folder, where exiftool.exe lies.
        Environment.CurrentDirectory = Path.Combine(Root, "stubs")
        Dim tool As New _2.exifTool
        Assert.True(tool.createExifTool())
        Dim file1 As String = Copy(NewDir(), "exifonly.jpg")
        Dim output As String = Nothing

        ' The list holds lowercase "jpeg" while exiftool reports "JPEG", so this passes only if
        ' the match ignores case.
        tool.setFileTypes({"jpeg"})
        Dim ht As Hashtable = tool.getExif(file1, output)
        Assert.Equal(New DateTime(2020, 5, 1, 10, 0, 0), ht(36867))
        Assert.Equal(New DateTime(2020, 5, 1, 10, 30, 0), ht(36868))
        Assert.Equal("Canon", ht(271))
        Assert.Contains("File Type" & vbTab & "JPEG" & vbCrLf, output)

        ' 読めない日時 (IFD0 の 306) は飛ばし、その後の Exif IFD のタグも読む
        Retag(file1, "-ModifyDate=""0000:00:00 00:00:00""")
        ' Once 306 is made unreadable it is left out of the table, yet 36867, read after it, is
        ' still there.
        ht = tool.getExif(file1, output)
        Assert.Null(ht(306))
        Assert.Equal(New DateTime(2020, 5, 1, 10, 0, 0), ht(36867))
    End Sub
End Class
End Namespace
