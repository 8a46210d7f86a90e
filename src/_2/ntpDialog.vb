Imports System.Net
Imports System.Net.Sockets

Namespace _2
''' <summary>
''' Shows the server's time, the PC's time and their difference; the query runs when the dialog
''' first appears and again on every btnGet click.
''' </summary>
Public Class ntpDialog

    Private Sub ntpDialog_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        getNtpTime()
    End Sub

    Private Sub btnGet_Click(sender As Object, e As EventArgs) Handles btnGet.Click
        getNtpTime()
    End Sub

    ''' <summary>
    ''' SNTP(UDP 123番)でサーバーに時刻を問い合わせ、インターネット日時、PCの日時とその差を表示する。
    ''' 失敗した時は例外のメッセージを表示する。
    ''' </summary>
    Private Sub getNtpTime()
        labelNtpTime.Text = "問い合わせ中..."
        labelPcTime.Text = ""
        labelDiff.Text = ""
        ' Lets the form repaint the waiting text and the blanked labels before the blocking socket
        ' calls below.
        Application.DoEvents()
        Try
            Dim udp As New UdpClient()
            ' With no reply within 3000 ms Receive throws, and the catch shows that message in
            ' labelNtpTime while the other two labels stay blank.
            udp.Client.ReceiveTimeout = 3000
            ' 48バイトの要求: LI=0, VN=3, Mode=3(クライアント)
            Dim req(47) As Byte
            req(0) = &H1B
            ' Taken just before Send so that the interval measured at recvTime spans the whole
            ' round trip.
            Dim sendTime As DateTime = DateTime.UtcNow
            udp.Send(req, req.Length, textServer.Text.Trim, 123)
            Dim remote As New IPEndPoint(IPAddress.Any, 0)
            Dim res() As Byte = udp.Receive(remote)
            Dim recvTime As DateTime = DateTime.UtcNow
            udp.Close()

            ' 送信タイムスタンプ(40バイト目から)は1900年1月1日からの秒と小数部(ビッグエンディアン)
            Dim sec As ULong = (CULng(res(40)) << 24) Or (CULng(res(41)) << 16) Or (CULng(res(42)) << 8) Or res(43)
            ' frac counts 1/2^32 parts of a second, so frac = 2147483648 adds 0.5 s to sec.
            Dim frac As ULong = (CULng(res(44)) << 24) Or (CULng(res(45)) << 16) Or (CULng(res(46)) << 8) Or res(47)
            ' 往復時間の半分を足してPCの受信時刻に合わせる
            Dim ntpTime As DateTime = New DateTime(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc) _
                .AddSeconds(sec + frac / 4294967296.0) + TimeSpan.FromTicks((recvTime - sendTime).Ticks \ 2)

            Dim ntpLocal As DateTime = ntpTime.ToLocalTime
            Dim pcLocal As DateTime = recvTime.ToLocalTime
            labelNtpTime.Text = ntpLocal.ToString("yyyy/MM/dd HH:mm:ss.fff")
            labelPcTime.Text = pcLocal.ToString("yyyy/MM/dd HH:mm:ss.fff")
            ' Positive means the PC clock is ahead: PC 12:00:01.250 against server 12:00:00.000
            ' gives "+1.250秒"; the format string always prints a sign, so an exact match shows
            ' "+0.000".
            labelDiff.Text = (pcLocal - ntpLocal).TotalSeconds.ToString("+0.000;-0.000") & "秒"
        Catch ex As Exception
            labelNtpTime.Text = ex.Message
        End Try
    End Sub

End Class
End Namespace
