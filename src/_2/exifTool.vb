Imports System.IO
Imports System.Text
Imports System.Drawing

Namespace _2
Public Class exifTool
    ''' <summary>
    ''' One Process object is reused for every exiftool run. Because cmdInitialize fills its
    ''' StartInfo, createExifTool must be called before any other method.
    ''' </summary>
    Private p As New Process
    Private Const exec As String = "exiftool.exe"
    Dim _exts As String()

    ''' <summary>
    ''' Because exec is a bare relative name, the check looks in the current working directory.
    ''' </summary>
    Public Function createExifTool() As Boolean
        cmdInitialize()
        'exiftool.exeがあればtrue なければ false
        If File.Exists(exec) Then Return True
        Return False
    End Function

    Public Sub setFileTypes(exts As String())
        _exts = exts
    End Sub

    Public Function getExifResult(fileName As String, jp As Boolean) As String
        ' -a keeps duplicate tags, -u adds unknown tags, -g1 groups lines by family-1 group and -t
        ' separates fields with tabs. The raw text is returned for display.
        Dim cmdline As String = "-a -u -g1 -t "
        If jp = True Then cmdline += "-lang ja "
        cmdline += """" & fileName & """"

        Return cmdExcute(cmdline)

    End Function

    Public Function getExif(fileName As String, ByRef result As String) As Hashtable
        Dim tag_val_htb As New Hashtable
        ' -D puts the decimal tag ID first, so each tab-split line gives ID, description and
        ' value. result also receives the raw output.
        result = cmdExcute("-D -t " & """" & fileName & """")
        ' Any exception while parsing ends the loop, and the entries already collected are
        ' returned.
        Try
            Dim lines() As String = Split(result, vbCrLf)
            For Each line As String In lines
                Dim arr As String() = line.Split(vbTab)
                If arr(1) = "File Type" Then
                    ' _exts must have been set through setFileTypes. A File Type outside that list
                    ' yields an empty table.
                    If Not _exts.Contains(arr(2), StringComparer.OrdinalIgnoreCase) Then
                        tag_val_htb.Clear()
                        Return tag_val_htb
                    End If
                End If
                Dim tag As Integer
                If arr(0) = "" Then Continue For
                If Integer.TryParse(arr(0), tag) Then
                    Select Case tag
                        Case 36867, 36868, 306
                            '撮影日時、作成（更新？）日時
                            '日時として読めない値(0000:00:00 00:00:00など)は飛ばして続ける
                            Dim dt As DateTime
                            ' Values are keyed by integer ID. Date tags are stored as DateTime
                            ' only when they parse in this exact form.
                            If DateTime.TryParseExact(arr(2), "yyyy:MM:dd HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, dt) Then tag_val_htb(tag) = dt
                        Case Else
                            tag_val_htb(tag) = arr(2)
                    End Select
                End If
            Next
        Catch ex As Exception

        End Try
        Return tag_val_htb
    End Function

    'Exifのサムネイル画像を取得
    Public Function createThumbnailImage(fileName As String, ByRef img As Bitmap) As Boolean
        Dim ret As Boolean = False
        Dim outname As String = "_temp.jpeg"
        ' -w with this suffix makes exiftool write beside the source with its extension replaced,
        ' so photo.jpg gives photo_temp.jpeg. Any old copy is deleted first.
        Dim temp_filename As String = Path.GetDirectoryName(fileName) & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(fileName) & outname
        If File.Exists(temp_filename) Then File.Delete(temp_filename)

        Dim result As String = cmdExcute("-b -ThumbnailImage -w " & outname & " " & """" & fileName & """")
        ' Success is judged only from exiftool's summary text.
        If result.IndexOf("1 output files created") <> -1 Then
            ' CreateBitmap copies into a new Bitmap and closes its stream, so the temporary file
            ' can be deleted right away.
            img = CreateBitmap(temp_filename)
            ret = True
            File.Delete(temp_filename)
        End If
        Return ret
    End Function

    Public Function shiftExifTime(filename As String, DT As DateTime, cmd As String()) As Boolean
        Dim cmdline As String = "-overwrite_original "
        For Each tag As String In cmd
            ' Each tag name becomes -Tag="yyyy:MM:dd HH:mm:ss", all set to the same DT.
            ' -overwrite_original edits the file without keeping a backup.
            cmdline += "-" + tag + "="""
            cmdline += DT.ToString("yyyy:MM:dd HH:mm:ss") + """ "
        Next
        cmdline += """" + filename + """"

        Dim result As String = cmdExcute(cmdline)
        If result.IndexOf("1 image files updated") = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Function CreateBitmap(filename As String) As Bitmap
        Using fs As New FileStream(filename, FileMode.Open, FileAccess.Read), img As Image = Image.FromStream(fs)
            Return New Bitmap(img)
        End Using
    End Function

    Private Function CreateImage(filename As String) As Image
        Dim fs As New FileStream(filename, FileMode.Open, FileAccess.Read)
        Dim bmp As Image = Image.FromStream(fs)
        fs.Close()
        Return bmp
    End Function

    Private Sub cmdInitialize()
        p.StartInfo.FileName = exec
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardInput = False
        p.StartInfo.StandardOutputEncoding = Encoding.GetEncoding("utf-8")
        p.StartInfo.CreateNoWindow = True
    End Sub

    Private Function cmdExcute(cmdline As String) As String
        p.StartInfo.Arguments = cmdline
        p.Start()
        ' Reading output to the end before WaitForExit keeps a full pipe from blocking the child
        ' process. Close lets the same object start again with new Arguments.
        Dim result As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        p.Close()
        Return result
    End Function

End Class
End Namespace
