<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgExeRanking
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
    'コードエディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.pbInfo = New System.Windows.Forms.ProgressBar()
        Me.cmbExeRanking = New System.Windows.Forms.ComboBox()
        Me.lblExeRanking = New System.Windows.Forms.Label()
        Me.chkAll = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(290, 235)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 22)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "キャンセル"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(180, 235)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 22)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(191, 199)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(0, 12)
        Me.lblInfo.TabIndex = 33
        '
        'pbInfo
        '
        Me.pbInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbInfo.Location = New System.Drawing.Point(25, 197)
        Me.pbInfo.Name = "pbInfo"
        Me.pbInfo.Size = New System.Drawing.Size(160, 16)
        Me.pbInfo.TabIndex = 32
        '
        'cmbExeRanking
        '
        Me.cmbExeRanking.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExeRanking.FormattingEnabled = True
        Me.cmbExeRanking.Location = New System.Drawing.Point(25, 26)
        Me.cmbExeRanking.Name = "cmbExeRanking"
        Me.cmbExeRanking.Size = New System.Drawing.Size(369, 20)
        Me.cmbExeRanking.TabIndex = 36
        '
        'lblExeRanking
        '
        Me.lblExeRanking.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExeRanking.Location = New System.Drawing.Point(25, 91)
        Me.lblExeRanking.Name = "lblExeRanking"
        Me.lblExeRanking.Padding = New System.Windows.Forms.Padding(4)
        Me.lblExeRanking.Size = New System.Drawing.Size(369, 90)
        Me.lblExeRanking.TabIndex = 38
        Me.lblExeRanking.Text = "選択されたプログラムNOのランキングの作成を行います。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "既に作" &
    "成されている場合は上書きされますのでご注意ください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また予選お" &
    "よび準決勝競技は、その上位競技に対象者を自動配置します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "スタートリストを印刷する場合は、ランキング一覧より印刷してく" &
    "ださい。"
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Location = New System.Drawing.Point(286, 63)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(108, 16)
        Me.chkAll.TabIndex = 39
        Me.chkAll.Text = "すべてのプログラム"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'dlgExeRanking
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 269)
        Me.Controls.Add(Me.chkAll)
        Me.Controls.Add(Me.lblExeRanking)
        Me.Controls.Add(Me.cmbExeRanking)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.pbInfo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgExeRanking"
        Me.ShowIcon = False
        Me.Text = "ランキング作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents lblInfo As Label
    Friend WithEvents pbInfo As ProgressBar
    Friend WithEvents cmbExeRanking As ComboBox
    Friend WithEvents lblExeRanking As Label
    Friend WithEvents chkAll As CheckBox
End Class
