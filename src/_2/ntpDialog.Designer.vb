Namespace _2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ntpDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.textServer = New System.Windows.Forms.TextBox()
        Me.btnGet = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.labelNtpTime = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.labelPcTime = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.labelDiff = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "NTPサーバー"
        '
        'textServer
        '
        Me.textServer.Location = New System.Drawing.Point(128, 12)
        Me.textServer.Name = "textServer"
        Me.textServer.Size = New System.Drawing.Size(160, 19)
        Me.textServer.TabIndex = 1
        Me.textServer.Text = "ntp.nict.jp"
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(294, 10)
        Me.btnGet.Name = "btnGet"
        Me.btnGet.Size = New System.Drawing.Size(75, 23)
        Me.btnGet.TabIndex = 2
        Me.btnGet.Text = "再取得(&R)"
        Me.btnGet.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "インターネット日時"
        '
        'labelNtpTime
        '
        Me.labelNtpTime.Location = New System.Drawing.Point(128, 45)
        Me.labelNtpTime.Name = "labelNtpTime"
        Me.labelNtpTime.Size = New System.Drawing.Size(241, 36)
        Me.labelNtpTime.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "PCの日時"
        '
        'labelPcTime
        '
        Me.labelPcTime.AutoSize = True
        Me.labelPcTime.Location = New System.Drawing.Point(128, 87)
        Me.labelPcTime.Name = "labelPcTime"
        Me.labelPcTime.Size = New System.Drawing.Size(241, 12)
        Me.labelPcTime.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "PCの時刻のずれ"
        '
        'labelDiff
        '
        Me.labelDiff.AutoSize = True
        Me.labelDiff.Location = New System.Drawing.Point(128, 111)
        Me.labelDiff.Name = "labelDiff"
        Me.labelDiff.Size = New System.Drawing.Size(241, 12)
        Me.labelDiff.TabIndex = 8
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(294, 135)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "閉じる(&C)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'ntpDialog
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 170)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.labelDiff)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.labelPcTime)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.labelNtpTime)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnGet)
        Me.Controls.Add(Me.textServer)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ntpDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "インターネット日時の表示"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents textServer As TextBox
    Friend WithEvents btnGet As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents labelNtpTime As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents labelPcTime As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents labelDiff As Label
    Friend WithEvents btnOk As Button
End Class
End Namespace
