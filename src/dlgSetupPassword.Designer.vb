<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSetupPassword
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtPasswordOld = New System.Windows.Forms.TextBox()
        Me.txtPasswordNew1 = New System.Windows.Forms.TextBox()
        Me.txtPasswordNew2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblEventInfo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(218, 227)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 22)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "キャンセル"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(108, 227)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 22)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "OK"
        '
        'txtPasswordOld
        '
        Me.txtPasswordOld.Location = New System.Drawing.Point(152, 22)
        Me.txtPasswordOld.Name = "txtPasswordOld"
        Me.txtPasswordOld.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordOld.Size = New System.Drawing.Size(170, 19)
        Me.txtPasswordOld.TabIndex = 22
        '
        'txtPasswordNew1
        '
        Me.txtPasswordNew1.Location = New System.Drawing.Point(152, 50)
        Me.txtPasswordNew1.Name = "txtPasswordNew1"
        Me.txtPasswordNew1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordNew1.Size = New System.Drawing.Size(170, 19)
        Me.txtPasswordNew1.TabIndex = 23
        '
        'txtPasswordNew2
        '
        Me.txtPasswordNew2.Location = New System.Drawing.Point(152, 75)
        Me.txtPasswordNew2.Name = "txtPasswordNew2"
        Me.txtPasswordNew2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordNew2.Size = New System.Drawing.Size(170, 19)
        Me.txtPasswordNew2.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 12)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "現在のパスワード"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 12)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "新しいパスワード"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(131, 12)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "新しいパスワード（再入力）"
        '
        'lblEventInfo
        '
        Me.lblEventInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEventInfo.Location = New System.Drawing.Point(17, 113)
        Me.lblEventInfo.Name = "lblEventInfo"
        Me.lblEventInfo.Padding = New System.Windows.Forms.Padding(4)
        Me.lblEventInfo.Size = New System.Drawing.Size(305, 96)
        Me.lblEventInfo.TabIndex = 28
        Me.lblEventInfo.Text = "大会ファイルに、パスワードによるロックおよび解除を行います。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "大会ファイルの紛失や第三者との共有時、情報漏洩防止に対し有効です。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ロックを解除するには新しい" & _
    "パスワード欄を未入力状態にしてください。また、パスワードを設定していない場合は、現在のパスワードを未入力状態にしてください。"
        '
        'dlgSetupPassword
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(339, 261)
        Me.Controls.Add(Me.lblEventInfo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPasswordNew2)
        Me.Controls.Add(Me.txtPasswordNew1)
        Me.Controls.Add(Me.txtPasswordOld)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSetupPassword"
        Me.ShowIcon = False
        Me.Text = "パスワードによるロック"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtPasswordOld As System.Windows.Forms.TextBox
    Friend WithEvents txtPasswordNew1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPasswordNew2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblEventInfo As System.Windows.Forms.Label
End Class
