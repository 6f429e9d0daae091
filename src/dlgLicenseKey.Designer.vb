<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgLicenseKey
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtLicenceKey = New System.Windows.Forms.TextBox()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.lblLicenceKey = New System.Windows.Forms.Label()
        Me.lblID = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblSentence4 = New System.Windows.Forms.Label()
        Me.lblSentence3 = New System.Windows.Forms.Label()
        Me.lblSentence2 = New System.Windows.Forms.Label()
        Me.lblSentence1 = New System.Windows.Forms.Label()
        Me.lblSentence5 = New System.Windows.Forms.Label()
        Me.lblSentence6 = New System.Windows.Forms.LinkLabel()
        Me.lblSentence7 = New System.Windows.Forms.Label()
        Me.lblSentence9 = New System.Windows.Forms.Label()
        Me.lblSentence10 = New System.Windows.Forms.Label()
        Me.lblSentence11 = New System.Windows.Forms.Label()
        Me.lblSentence12 = New System.Windows.Forms.LinkLabel()
        Me.lblSentence8 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtEntryCount = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtLicenceKey
        '
        Me.txtLicenceKey.Location = New System.Drawing.Point(518, 291)
        Me.txtLicenceKey.Name = "txtLicenceKey"
        Me.txtLicenceKey.Size = New System.Drawing.Size(112, 19)
        Me.txtLicenceKey.TabIndex = 1
        Me.txtLicenceKey.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtID
        '
        Me.txtID.BackColor = System.Drawing.Color.White
        Me.txtID.Location = New System.Drawing.Point(518, 267)
        Me.txtID.Name = "txtID"
        Me.txtID.ReadOnly = True
        Me.txtID.Size = New System.Drawing.Size(112, 19)
        Me.txtID.TabIndex = 17
        Me.txtID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLicenceKey
        '
        Me.lblLicenceKey.Location = New System.Drawing.Point(430, 292)
        Me.lblLicenceKey.Name = "lblLicenceKey"
        Me.lblLicenceKey.Size = New System.Drawing.Size(84, 16)
        Me.lblLicenceKey.TabIndex = 16
        Me.lblLicenceKey.Text = "ライセンスキー"
        Me.lblLicenceKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblID
        '
        Me.lblID.Location = New System.Drawing.Point(430, 268)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(84, 16)
        Me.lblID.TabIndex = 15
        Me.lblID.Text = "ライセンスID"
        Me.lblID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(416, 327)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 21)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(526, 327)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 21)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        '
        'lblSentence4
        '
        Me.lblSentence4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSentence4.Location = New System.Drawing.Point(21, 105)
        Me.lblSentence4.Name = "lblSentence4"
        Me.lblSentence4.Size = New System.Drawing.Size(403, 97)
        Me.lblSentence4.TabIndex = 23
        Me.lblSentence4.Text = "大会参加者数が 0 - 99名の場合 \3,980-  以降、50名ごとに +\1,000-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　・   0 -  " &
    "99名　\ 3,980-（税別）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　・ 100 - 149名　\ 4,980-（税別）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　・ 150 - 199名　\ 5,980-（税別）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　・ 200 - 249名　\ 6,980" &
    "-（税別） ..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSentence3
        '
        Me.lblSentence3.AutoSize = True
        Me.lblSentence3.Location = New System.Drawing.Point(21, 73)
        Me.lblSentence3.Name = "lblSentence3"
        Me.lblSentence3.Size = New System.Drawing.Size(429, 12)
        Me.lblSentence3.TabIndex = 22
        Me.lblSentence3.Text = "印刷およびデータのエクスポートには大会ファイル毎に以下の費用（税別）が必要となります。"
        '
        'lblSentence2
        '
        Me.lblSentence2.AutoSize = True
        Me.lblSentence2.Location = New System.Drawing.Point(21, 57)
        Me.lblSentence2.Name = "lblSentence2"
        Me.lblSentence2.Size = New System.Drawing.Size(619, 12)
        Me.lblSentence2.TabIndex = 21
        Me.lblSentence2.Text = "本ソフトウェアでは、ご利用者様が本ソフトウェアの品質、機能を知っていただきやすいよう、多くの機能を無料にて提供しておりますが、"
        '
        'lblSentence1
        '
        Me.lblSentence1.AutoSize = True
        Me.lblSentence1.Location = New System.Drawing.Point(21, 25)
        Me.lblSentence1.Name = "lblSentence1"
        Me.lblSentence1.Size = New System.Drawing.Size(249, 12)
        Me.lblSentence1.TabIndex = 20
        Me.lblSentence1.Text = "Swimmy をご利用いただき誠にありがとうございます。"
        '
        'lblSentence5
        '
        Me.lblSentence5.AutoSize = True
        Me.lblSentence5.Location = New System.Drawing.Point(21, 202)
        Me.lblSentence5.Name = "lblSentence5"
        Me.lblSentence5.Size = New System.Drawing.Size(221, 12)
        Me.lblSentence5.TabIndex = 24
        Me.lblSentence5.Text = "以下のライセンスIDを弊社までご連絡ください。"
        '
        'lblSentence6
        '
        Me.lblSentence6.AutoSize = True
        Me.lblSentence6.Location = New System.Drawing.Point(252, 202)
        Me.lblSentence6.Name = "lblSentence6"
        Me.lblSentence6.Size = New System.Drawing.Size(238, 12)
        Me.lblSentence6.TabIndex = 25
        Me.lblSentence6.TabStop = True
        Me.lblSentence6.Text = "http://vendor-site.example/userentry.php"
        '
        'lblSentence7
        '
        Me.lblSentence7.AutoSize = True
        Me.lblSentence7.Location = New System.Drawing.Point(21, 217)
        Me.lblSentence7.Name = "lblSentence7"
        Me.lblSentence7.Size = New System.Drawing.Size(423, 12)
        Me.lblSentence7.TabIndex = 26
        Me.lblSentence7.Text = "入金を確認次第、ご連絡いただいたライセンスIDに対するライセンスキーを発行いたします。"
        '
        'lblSentence9
        '
        Me.lblSentence9.AutoSize = True
        Me.lblSentence9.Location = New System.Drawing.Point(21, 264)
        Me.lblSentence9.Name = "lblSentence9"
        Me.lblSentence9.Size = New System.Drawing.Size(367, 12)
        Me.lblSentence9.TabIndex = 27
        Me.lblSentence9.Text = "大会参加者数の増加の場合、ライセンスキー入力後も差額が請求されます。"
        '
        'lblSentence10
        '
        Me.lblSentence10.AutoSize = True
        Me.lblSentence10.Location = New System.Drawing.Point(21, 279)
        Me.lblSentence10.Name = "lblSentence10"
        Me.lblSentence10.Size = New System.Drawing.Size(253, 12)
        Me.lblSentence10.TabIndex = 28
        Me.lblSentence10.Text = "大会参加者数が確定後の入金をお勧めいたします。"
        '
        'lblSentence11
        '
        Me.lblSentence11.AutoSize = True
        Me.lblSentence11.Location = New System.Drawing.Point(21, 318)
        Me.lblSentence11.Name = "lblSentence11"
        Me.lblSentence11.Size = New System.Drawing.Size(241, 12)
        Me.lblSentence11.TabIndex = 29
        Me.lblSentence11.Text = "ご不明な点につきましては下記までご連絡ください。"
        '
        'lblSentence12
        '
        Me.lblSentence12.AutoSize = True
        Me.lblSentence12.Location = New System.Drawing.Point(21, 333)
        Me.lblSentence12.Name = "lblSentence12"
        Me.lblSentence12.Size = New System.Drawing.Size(157, 12)
        Me.lblSentence12.TabIndex = 30
        Me.lblSentence12.TabStop = True
        Me.lblSentence12.Text = "info@vendor-site.example"
        '
        'lblSentence8
        '
        Me.lblSentence8.AutoSize = True
        Me.lblSentence8.Location = New System.Drawing.Point(21, 232)
        Me.lblSentence8.Name = "lblSentence8"
        Me.lblSentence8.Size = New System.Drawing.Size(275, 12)
        Me.lblSentence8.TabIndex = 31
        Me.lblSentence8.Text = "ライセンスIDをお間違いのないよう、十分にご注意ください。"
        '
        'txtAmount
        '
        Me.txtAmount.Location = New System.Drawing.Point(518, 160)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        Me.txtAmount.Size = New System.Drawing.Size(112, 19)
        Me.txtAmount.TabIndex = 32
        Me.txtAmount.TabStop = False
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(430, 161)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 16)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "ライセンス費用"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(430, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 16)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "大会参加者数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEntryCount
        '
        Me.txtEntryCount.Location = New System.Drawing.Point(518, 136)
        Me.txtEntryCount.Name = "txtEntryCount"
        Me.txtEntryCount.ReadOnly = True
        Me.txtEntryCount.Size = New System.Drawing.Size(112, 19)
        Me.txtEntryCount.TabIndex = 36
        Me.txtEntryCount.TabStop = False
        Me.txtEntryCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dlgLicenseKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(652, 367)
        Me.Controls.Add(Me.txtEntryCount)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblSentence8)
        Me.Controls.Add(Me.lblSentence12)
        Me.Controls.Add(Me.lblSentence11)
        Me.Controls.Add(Me.lblSentence10)
        Me.Controls.Add(Me.lblSentence9)
        Me.Controls.Add(Me.lblSentence7)
        Me.Controls.Add(Me.lblSentence6)
        Me.Controls.Add(Me.lblSentence5)
        Me.Controls.Add(Me.lblSentence4)
        Me.Controls.Add(Me.lblSentence3)
        Me.Controls.Add(Me.lblSentence2)
        Me.Controls.Add(Me.lblSentence1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtLicenceKey)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.lblLicenceKey)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgLicenseKey"
        Me.ShowIcon = False
        Me.Text = "ライセンスキー"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtLicenceKey As System.Windows.Forms.TextBox
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents lblLicenceKey As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblSentence4 As System.Windows.Forms.Label
    Friend WithEvents lblSentence3 As System.Windows.Forms.Label
    Friend WithEvents lblSentence2 As System.Windows.Forms.Label
    Friend WithEvents lblSentence1 As System.Windows.Forms.Label
    Friend WithEvents lblSentence5 As System.Windows.Forms.Label
    Friend WithEvents lblSentence6 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSentence7 As System.Windows.Forms.Label
    Friend WithEvents lblSentence9 As System.Windows.Forms.Label
    Friend WithEvents lblSentence10 As System.Windows.Forms.Label
    Friend WithEvents lblSentence11 As System.Windows.Forms.Label
    Friend WithEvents lblSentence12 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSentence8 As System.Windows.Forms.Label
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtEntryCount As System.Windows.Forms.TextBox
End Class
