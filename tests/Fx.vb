Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace Tests
''' <summary>
''' テスト共通の補助: 新しいフォルダへの写真のコピー、exiftool.exe のある stubs/ での起動、
''' 本物の exiftool による読み取り、保護されたイベントの発生
''' </summary>
Module Fx
    ''' <summary>
    ''' The first folder at or above the build output that contains stubs; Data, by contrast, sits
    ''' directly beside the output.
    ''' </summary>
    Public ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    Public ReadOnly Data As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")

    ''' <summary>
    ''' Climbs one folder per pass until d holds a stubs folder; trimming a trailing "/" first keeps
    ''' GetDirectoryName from returning the same folder again.
    ''' </summary>
    Private Function FindRoot(d As String) As String
        Do Until Directory.Exists(Path.Combine(d, "stubs"))
            d = Path.GetDirectoryName(d.TrimEnd("/"c))
        Loop
        Return d
    End Function

    Function NewDir() As String
        ' A GUID in "N" form (32 hex digits) gives each test its own folder, so copied names never
        ' clash between tests.
        Dim d As String = Path.Combine(Path.GetTempPath(), "exifdate-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>data/ の写真 source を dir に name でコピーする</summary>
    Function Copy(dir As String, source As String, Optional name As String = Nothing) As String
        ' name may include a subfolder, as in "sub/b.jpg", which must already exist; File.Copy
        ' without overwrite fails if dest is already there.
        Dim dest As String = Path.Combine(dir, If(name, source))
        File.Copy(Path.Combine(Data, source), dest)
        Return dest
    End Function

    ''' <summary>1.2 のメインフォームを stubs/ から開く (Load まで済ませる)</summary>
    Function OpenMain() As _2.frmMain
        Environment.CurrentDirectory = Path.Combine(Root, "stubs")
        Dim f As New _2.frmMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>本物の exiftool でタグの値だけを読む</summary>
    Function Tag(file As String, name As String) As String
        ' -s3 prints the bare value with no tag name, so the result looks like "2020:05:01
        ' 10:00:00".
        Dim psi As New ProcessStartInfo("exiftool", "-s3 -" & name & " """ & file & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd().Trim()
            p.WaitForExit()
            Return s
        End Using
    End Function

    ''' <summary>本物の exiftool でタグを書き換える (-n: 値を変換せずに書く)</summary>
    Sub Retag(file As String, assignments As String)
        ' -overwrite_original leaves no backup copy beside the file; assignments is passed as is,
        ' so callers quote their own values.
        Using p As Process = Process.Start(New ProcessStartInfo("exiftool", "-q -overwrite_original -n " & assignments & " """ & file & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>コントロールの保護された On... メソッドを呼び、Handles で結ばれた処理を動かす</summary>
    Sub Raise(ctl As Control, method As String, e As EventArgs)
        ' The method is looked up on Control, so only On... methods declared there can be raised;
        ' it fires the event with e, and its Handles subscribers run before Invoke returns.
        Dim m As MethodInfo = GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(ctl, New Object() {e})
    End Sub

    ''' <summary>ファイルやフォルダを一覧にドロップする (1.2 と 1.1 のメインフォーム)</summary>
    Sub Drop(f As Form, ParamArray paths As String())
        ' Searches nested controls for ListView1 and fires its DragDrop with the paths as FileDrop
        ' data and a Copy effect.
        Raise(f.Controls.Find("ListView1", True).First(), "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None))
    End Sub

    ''' <summary>
    ''' One string per row, with the subitem texts joined by "|", such as "露出時間|1/250".
    ''' </summary>
    Function Rows(lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(
            Function(it) String.Join("|", it.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function
End Module

''' <summary>
''' 開いたモーダルなフォーム (メッセージボックス、ダイアログ) に開いた順に応答するタイマー。
''' メッセージボックスの本文は Messages に残る。応答の無いフォームはキャンセルで閉じる。
''' </summary>
Class Answer
    Implements IDisposable
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly replies As Queue(Of Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)
    ''' <summary>
    ''' A WinForms Timer ticks on the UI thread, and its ticks keep arriving inside a modal dialog's
    ''' message loop, which is how open dialogs get answered.
    ''' </summary>
    Private WithEvents tm As New Timer With {.Interval = 100}

    ''' <summary>
    ''' The timer starts here, so the Answer must be created before the action that opens the
    ''' dialogs.
    ''' </summary>
    Sub New(ParamArray replies As Action(Of Form)())
        Me.replies = New Queue(Of Action(Of Form))(replies)
        tm.Start()
    End Sub

    Shared Function Press(result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>Mono のダイアログのボタンを表示文字で押す</summary>
    Shared Function Click(text As String, Optional fileNames As String = Nothing) As Action(Of Form)
        Return Sub(f)
                   If fileNames IsNot Nothing Then
                       ' Only a plain ComboBox in DropDown style takes typed text, such as the
                       ' file name box; quoted names like "a.jpg" "b.jpg" select several files.
                       f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileNames
                   End If
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = text).PerformClick()
               End Sub
    End Function

    Private Sub tm_Tick(sender As Object, e As EventArgs) Handles tm.Tick
        ' OpenForms is copied into a new list first, so forms opening or closing cannot change the
        ' collection being walked.
        For Each f As Form In New ArrayList(Application.OpenForms)
            If f.Modal AndAlso f.Visible AndAlso seen.Add(f) Then
                ' Only forms with a private msgbox_text field, the message boxes, add their text
                ' to Messages.
                Dim text As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If text IsNot Nothing Then Messages.Add(text.GetValue(f))
                Dim reply As Action(Of Form) = If(replies.Count > 0, replies.Dequeue(), Press(DialogResult.Cancel))
                ' BeginInvoke runs the reply later from the form's message queue rather than
                ' inside this tick handler.
                f.BeginInvoke(Sub() reply(f))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tm.Dispose()
    End Sub
End Class
End Namespace
