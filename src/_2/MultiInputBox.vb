Namespace _2
Public Class MultiInputBox

    Private Sub MultiInputBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The label's visible text is the target passed to Process.Start, so changing the text
        ' changes what opens.
        System.Diagnostics.Process.Start(LinkLabel1.Text)
    End Sub

End Class
End Namespace
