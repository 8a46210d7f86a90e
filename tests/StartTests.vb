Namespace Tests
''' <summary>
''' 起動の試験: このアセンブリを子プロセスとして起動し、プログラムと同じ My.Application から
''' メインフォームを開く。表示されたら一覧の行を出力して閉じる。メッセージボックスは本文を出力して閉じる。
''' </summary>
Module StartChild
    Sub Main(args As String())
        ' Report is hooked before the program's own Main starts its message loop, so it runs each
        ' time that loop goes idle.
        AddHandler Application.Idle, AddressOf Report
        Global.ExifDate1.My.MyApplication.Main(args)
    End Sub

    Private Sub Report(sender As Object, e As EventArgs)
        Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
        If box IsNot Nothing Then
            Console.WriteLine(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
            ' Closing the box and returning leaves the main form check for a later idle pass.
            box.DialogResult = DialogResult.OK
            Return
        End If
        Dim main As _2.frmMain = Application.OpenForms.OfType(Of _2.frmMain).FirstOrDefault(Function(f) f.Visible)
        If main Is Nothing Then Return
        ' Unhooked once the main form is visible, so its rows are printed only once before closing
        ' it lets the program end.
        RemoveHandler Application.Idle, AddressOf Report
        Console.WriteLine(String.Join(vbLf, Rows(main.ListView1)))
        main.Close()
    End Sub
End Module

Public Class StartTests
    ''' <summary>子プロセスで起動し、その出力を返す</summary>
    Private Shared Function Start(home As String, workDir As String, arg As String) As String
        ' Runs this same test assembly under mono, so StartChild.Main receives arg as the photo
        ' path.
        Dim psi As New ProcessStartInfo("mono", """" & Reflection.Assembly.GetExecutingAssembly.Location & """ """ & arg & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = workDir}
        ' A fresh HOME gives Mono an empty registry, which it keeps under HOME/.mono.
        psi.EnvironmentVariables("HOME") = home
        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd()
            ' Output is read to the end first; the wait is then capped at 60 seconds.
            Assert.True(p.WaitForExit(60000))
            Return output
        End Using
    End Function

    <Fact>
    Public Sub StartListsPhotoNamedOnCommandLineOnFreshRegistry()
        Dim home As String = NewDir()
        ' Working in stubs lets the child find exiftool.exe; its first printed row must start with
        ' the photo's name.
        Dim output As String = Start(home, Path.Combine(Root, "stubs"), Copy(NewDir(), "photo.jpg"))
        Assert.StartsWith("photo.jpg|", output)
        Assert.Contains("|" & New DateTime(2020, 5, 1, 10, 0, 0).ToString() & "|", output)
        Assert.True(Directory.Exists(Path.Combine(home, ".mono/registry/CurrentUser/software/exifdate")))
    End Sub

    <Fact>
    Public Sub StartWithoutExiftoolQuitsWithMessage()
        ' An empty working folder has no exiftool.exe, so the only output is the message box text.
        Dim output As String = Start(NewDir(), NewDir(), Copy(NewDir(), "photo.jpg"))
        Assert.Equal("exiftool.exeがインストールされていません。", output.Trim())
    End Sub

    <Fact>
    Public Sub ClosingSavesBoundsFoldersAndBoxesThatTheNextStartRestores()
        Dim dir As String = NewDir()
        Using f As _2.frmMain = OpenMain()
            ' Only the size is checked after reopening, not the position.
            f.Bounds = New Rectangle(40, 50, 900, 700)
            f.FolderBrowserDialog1.SelectedPath = dir
            f.OpenFileDialog1.InitialDirectory = dir & "/files"
            f.CheckBox1.Checked = False : f.CheckBox2.Checked = True : f.CheckBox3.Checked = False
            ' Closing writes the settings, and the second OpenMain reads them back.
            f.Close()
        End Using
        Using f As _2.frmMain = OpenMain()
            Assert.Equal(New Size(900, 700), f.Size)
            Assert.Equal(dir, f.FolderBrowserDialog1.SelectedPath)
            Assert.Equal(dir & "/files", f.OpenFileDialog1.InitialDirectory)
            Assert.Equal({False, True, False}, {f.CheckBox1.Checked, f.CheckBox2.Checked, f.CheckBox3.Checked})
        End Using
    End Sub
End Class
End Namespace
