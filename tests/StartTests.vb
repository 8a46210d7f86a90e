Namespace Tests
''' <summary>
''' 起動の試験: このアセンブリを子プロセスとして起動し、プログラムと同じ My.Application から
''' メインフォームを開く。表示されたら一覧の行を出力して閉じる。
''' </summary>
Module StartChild
    Sub Main(args As String())
        AddHandler Application.Idle, AddressOf Report
        Global.ExifDate1.My.MyApplication.Main(args)
    End Sub

    Private Sub Report(sender As Object, e As EventArgs)
        Dim main As _2.frmMain = Application.OpenForms.OfType(Of _2.frmMain).FirstOrDefault(Function(f) f.Visible)
        If main Is Nothing Then Return
        RemoveHandler Application.Idle, AddressOf Report
        Console.WriteLine(String.Join(vbLf, Rows(main.ListView1)))
        main.Close()
    End Sub
End Module

Public Class StartTests
    <Fact>
    Public Sub StartListsPhotoNamedOnCommandLineOnFreshRegistry()
        Dim home As String = NewDir()
        Dim photo As String = Copy(NewDir(), "photo.jpg")
        Dim psi As New ProcessStartInfo("mono", """" & Reflection.Assembly.GetExecutingAssembly.Location & """ """ & photo & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Path.Combine(Root, "stubs")}
        psi.EnvironmentVariables("HOME") = home
        Dim output As String
        Using p As Process = Process.Start(psi)
            output = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
        End Using

        Assert.StartsWith("photo.jpg|", output)
        Assert.Contains("|" & New DateTime(2020, 5, 1, 10, 0, 0).ToString() & "|", output)
        Assert.True(Directory.Exists(Path.Combine(home, ".mono/registry/CurrentUser/software/exifdate")))
    End Sub
End Class
End Namespace
