Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Namespace _2
Public Class ExifResult


    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Close()
    End Sub

    Private Sub ExifResult_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Clearing the selection keeps the loaded text from showing highlighted when the form
        ' opens.
        TextBox1.SelectionStart = 0
        TextBox1.SelectionLength = 0
    End Sub


    Private Sub すべて選択ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles すべて選択ToolStripMenuItem.Click
        ' After this, the plain copy item copies the whole report.
        TextBox1.SelectAll()
    End Sub

    Private Sub コピーToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles コピーToolStripMenuItem.Click
        '選択が無いときは何もしない(空の文字列はクリップボードに入れられない)
        If TextBox1.SelectedText <> "" Then Clipboard.SetText(TextBox1.SelectedText)
    End Sub

    Private Sub 全てコピーToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 全てコピーToolStripMenuItem.Click
        Clipboard.SetText(TextBox1.Text)
    End Sub

    Private Sub 保存ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 保存ToolStripMenuItem.Click
        ' The chosen file is overwritten, since append is False, and written as Shift_JIS rather
        ' than StreamWriter's default UTF-8.
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            'StreamWriterインスタンスを生成
            Using sw As New StreamWriter(SaveFileDialog1.FileName, False, System.Text.Encoding.GetEncoding("shift_jis"))
                'writeメソッドを使って書き込む。
                sw.Write(TextBox1.Text)
                'オブジェクトを閉じる
            End Using
        End If
    End Sub
End Class
End Namespace
