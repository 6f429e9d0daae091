<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAddMember1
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
        Me.cmbGroup = New System.Windows.Forms.ComboBox()
        Me.cmbMember = New System.Windows.Forms.ComboBox()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblMember1 = New System.Windows.Forms.Label()
        Me.lblStyle = New System.Windows.Forms.Label()
        Me.cmbStyle = New System.Windows.Forms.ComboBox()
        Me.lblNO1 = New System.Windows.Forms.Label()
        Me.txtNO = New System.Windows.Forms.TextBox()
        Me.lblNO2 = New System.Windows.Forms.Label()
        Me.txtSet = New System.Windows.Forms.TextBox()
        Me.lblSet = New System.Windows.Forms.Label()
        Me.lblLane = New System.Windows.Forms.Label()
        Me.txtLane = New System.Windows.Forms.TextBox()
        Me.lblMember2 = New System.Windows.Forms.Label()
        Me.lblEntry = New System.Windows.Forms.Label()
        Me.txtEntry = New System.Windows.Forms.TextBox()
        Me.lblEvent = New System.Windows.Forms.Label()
        Me.cmbEvent = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(190, 225)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 22)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "キャンセル"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(80, 225)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 22)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'cmbGroup
        '
        Me.cmbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroup.FormattingEnabled = True
        Me.cmbGroup.Location = New System.Drawing.Point(69, 54)
        Me.cmbGroup.Name = "cmbGroup"
        Me.cmbGroup.Size = New System.Drawing.Size(225, 20)
        Me.cmbGroup.TabIndex = 1
        '
        'cmbMember
        '
        Me.cmbMember.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMember.FormattingEnabled = True
        Me.cmbMember.Location = New System.Drawing.Point(69, 89)
        Me.cmbMember.Name = "cmbMember"
        Me.cmbMember.Size = New System.Drawing.Size(225, 20)
        Me.cmbMember.TabIndex = 2
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(12, 57)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(29, 12)
        Me.lblGroup.TabIndex = 29
        Me.lblGroup.Text = "所属"
        '
        'lblMember1
        '
        Me.lblMember1.AutoSize = True
        Me.lblMember1.Location = New System.Drawing.Point(12, 92)
        Me.lblMember1.Name = "lblMember1"
        Me.lblMember1.Size = New System.Drawing.Size(29, 12)
        Me.lblMember1.TabIndex = 30
        Me.lblMember1.Text = "選手"
        '
        'lblStyle
        '
        Me.lblStyle.AutoSize = True
        Me.lblStyle.Location = New System.Drawing.Point(12, 149)
        Me.lblStyle.Name = "lblStyle"
        Me.lblStyle.Size = New System.Drawing.Size(29, 12)
        Me.lblStyle.TabIndex = 31
        Me.lblStyle.Text = "種目"
        '
        'cmbStyle
        '
        Me.cmbStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStyle.FormattingEnabled = True
        Me.cmbStyle.Location = New System.Drawing.Point(69, 146)
        Me.cmbStyle.Name = "cmbStyle"
        Me.cmbStyle.Size = New System.Drawing.Size(225, 20)
        Me.cmbStyle.TabIndex = 3
        '
        'lblNO1
        '
        Me.lblNO1.AutoSize = True
        Me.lblNO1.Location = New System.Drawing.Point(12, 23)
        Me.lblNO1.Name = "lblNO1"
        Me.lblNO1.Size = New System.Drawing.Size(66, 12)
        Me.lblNO1.TabIndex = 33
        Me.lblNO1.Text = "プログラムNo."
        '
        'txtNO
        '
        Me.txtNO.BackColor = System.Drawing.Color.White
        Me.txtNO.Location = New System.Drawing.Point(84, 20)
        Me.txtNO.Name = "txtNO"
        Me.txtNO.ReadOnly = True
        Me.txtNO.Size = New System.Drawing.Size(40, 19)
        Me.txtNO.TabIndex = 34
        Me.txtNO.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblNO2
        '
        Me.lblNO2.AutoSize = True
        Me.lblNO2.Location = New System.Drawing.Point(130, 23)
        Me.lblNO2.Name = "lblNO2"
        Me.lblNO2.Size = New System.Drawing.Size(11, 12)
        Me.lblNO2.TabIndex = 35
        Me.lblNO2.Text = "-"
        '
        'txtSet
        '
        Me.txtSet.BackColor = System.Drawing.Color.White
        Me.txtSet.Location = New System.Drawing.Point(147, 20)
        Me.txtSet.Name = "txtSet"
        Me.txtSet.ReadOnly = True
        Me.txtSet.Size = New System.Drawing.Size(40, 19)
        Me.txtSet.TabIndex = 36
        Me.txtSet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSet
        '
        Me.lblSet.AutoSize = True
        Me.lblSet.Location = New System.Drawing.Point(193, 23)
        Me.lblSet.Name = "lblSet"
        Me.lblSet.Size = New System.Drawing.Size(17, 12)
        Me.lblSet.TabIndex = 37
        Me.lblSet.Text = "組"
        '
        'lblLane
        '
        Me.lblLane.AutoSize = True
        Me.lblLane.Location = New System.Drawing.Point(262, 23)
        Me.lblLane.Name = "lblLane"
        Me.lblLane.Size = New System.Drawing.Size(33, 12)
        Me.lblLane.TabIndex = 39
        Me.lblLane.Text = "レーン"
        '
        'txtLane
        '
        Me.txtLane.BackColor = System.Drawing.Color.White
        Me.txtLane.Location = New System.Drawing.Point(216, 20)
        Me.txtLane.Name = "txtLane"
        Me.txtLane.ReadOnly = True
        Me.txtLane.Size = New System.Drawing.Size(40, 19)
        Me.txtLane.TabIndex = 38
        Me.txtLane.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblMember2
        '
        Me.lblMember2.AutoSize = True
        Me.lblMember2.Location = New System.Drawing.Point(67, 122)
        Me.lblMember2.Name = "lblMember2"
        Me.lblMember2.Size = New System.Drawing.Size(0, 12)
        Me.lblMember2.TabIndex = 40
        '
        'lblEntry
        '
        Me.lblEntry.AutoSize = True
        Me.lblEntry.Location = New System.Drawing.Point(12, 183)
        Me.lblEntry.Name = "lblEntry"
        Me.lblEntry.Size = New System.Drawing.Size(48, 12)
        Me.lblEntry.TabIndex = 41
        Me.lblEntry.Text = "エントリー"
        '
        'txtEntry
        '
        Me.txtEntry.BackColor = System.Drawing.Color.White
        Me.txtEntry.Location = New System.Drawing.Point(69, 180)
        Me.txtEntry.Name = "txtEntry"
        Me.txtEntry.ReadOnly = True
        Me.txtEntry.Size = New System.Drawing.Size(82, 19)
        Me.txtEntry.TabIndex = 4
        Me.txtEntry.Text = "0:00.00"
        Me.txtEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblEvent
        '
        Me.lblEvent.AutoSize = True
        Me.lblEvent.Location = New System.Drawing.Point(12, 92)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.Size = New System.Drawing.Size(29, 12)
        Me.lblEvent.TabIndex = 42
        Me.lblEvent.Text = "競技"
        '
        'cmbEvent
        '
        Me.cmbEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEvent.FormattingEnabled = True
        Me.cmbEvent.Location = New System.Drawing.Point(69, 89)
        Me.cmbEvent.Name = "cmbEvent"
        Me.cmbEvent.Size = New System.Drawing.Size(225, 20)
        Me.cmbEvent.TabIndex = 2
        '
        'dlgAddMember1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 259)
        Me.Controls.Add(Me.cmbEvent)
        Me.Controls.Add(Me.lblEvent)
        Me.Controls.Add(Me.txtEntry)
        Me.Controls.Add(Me.lblEntry)
        Me.Controls.Add(Me.lblMember2)
        Me.Controls.Add(Me.lblLane)
        Me.Controls.Add(Me.txtLane)
        Me.Controls.Add(Me.lblSet)
        Me.Controls.Add(Me.txtSet)
        Me.Controls.Add(Me.lblNO2)
        Me.Controls.Add(Me.txtNO)
        Me.Controls.Add(Me.lblNO1)
        Me.Controls.Add(Me.cmbStyle)
        Me.Controls.Add(Me.lblStyle)
        Me.Controls.Add(Me.lblMember1)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.cmbMember)
        Me.Controls.Add(Me.cmbGroup)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAddMember1"
        Me.ShowIcon = False
        Me.Text = "選手の追加"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmbGroup As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMember As System.Windows.Forms.ComboBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblMember1 As System.Windows.Forms.Label
    Friend WithEvents lblStyle As System.Windows.Forms.Label
    Friend WithEvents cmbStyle As System.Windows.Forms.ComboBox
    Friend WithEvents lblNO1 As System.Windows.Forms.Label
    Friend WithEvents txtNO As System.Windows.Forms.TextBox
    Friend WithEvents lblNO2 As System.Windows.Forms.Label
    Friend WithEvents txtSet As System.Windows.Forms.TextBox
    Friend WithEvents lblSet As System.Windows.Forms.Label
    Friend WithEvents lblLane As System.Windows.Forms.Label
    Friend WithEvents txtLane As System.Windows.Forms.TextBox
    Friend WithEvents lblMember2 As System.Windows.Forms.Label
    Friend WithEvents lblEntry As System.Windows.Forms.Label
    Friend WithEvents txtEntry As System.Windows.Forms.TextBox
    Friend WithEvents lblEvent As System.Windows.Forms.Label
    Friend WithEvents cmbEvent As System.Windows.Forms.ComboBox
End Class
