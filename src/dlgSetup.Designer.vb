<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgSetup))
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tcSetup = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.btnResetColumnWidth = New System.Windows.Forms.Button()
        Me.chkLapTime25 = New System.Windows.Forms.CheckBox()
        Me.chkBackup = New System.Windows.Forms.CheckBox()
        Me.chkNewRecordSameFlag = New System.Windows.Forms.CheckBox()
        Me.tpEvent = New System.Windows.Forms.TabPage()
        Me.lblEventInfo = New System.Windows.Forms.Label()
        Me.cmbEvent = New System.Windows.Forms.ComboBox()
        Me.dgvEvent = New Swimmy.DataGridViewEX()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.chkHint = New System.Windows.Forms.CheckBox()
        Me.tcSetup.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.tpEvent.SuspendLayout()
        CType(Me.dgvEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcSetup
        '
        Me.tcSetup.Controls.Add(Me.tpGeneral)
        Me.tcSetup.Controls.Add(Me.tpEvent)
        Me.tcSetup.Location = New System.Drawing.Point(12, 21)
        Me.tcSetup.Multiline = True
        Me.tcSetup.Name = "tcSetup"
        Me.tcSetup.SelectedIndex = 0
        Me.tcSetup.Size = New System.Drawing.Size(846, 329)
        Me.tcSetup.TabIndex = 2
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.chkHint)
        Me.tpGeneral.Controls.Add(Me.btnResetColumnWidth)
        Me.tpGeneral.Controls.Add(Me.chkLapTime25)
        Me.tpGeneral.Controls.Add(Me.chkBackup)
        Me.tpGeneral.Controls.Add(Me.chkNewRecordSameFlag)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(838, 303)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "全般"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'btnResetColumnWidth
        '
        Me.btnResetColumnWidth.Location = New System.Drawing.Point(21, 159)
        Me.btnResetColumnWidth.Name = "btnResetColumnWidth"
        Me.btnResetColumnWidth.Size = New System.Drawing.Size(127, 28)
        Me.btnResetColumnWidth.TabIndex = 5
        Me.btnResetColumnWidth.Text = "列幅のリセット"
        Me.btnResetColumnWidth.UseVisualStyleBackColor = True
        '
        'chkLapTime25
        '
        Me.chkLapTime25.AutoSize = True
        Me.chkLapTime25.Location = New System.Drawing.Point(21, 23)
        Me.chkLapTime25.Name = "chkLapTime25"
        Me.chkLapTime25.Size = New System.Drawing.Size(174, 16)
        Me.chkLapTime25.TabIndex = 1
        Me.chkLapTime25.Text = "25mごとにラップタイムを表示する"
        Me.chkLapTime25.UseVisualStyleBackColor = True
        '
        'chkBackup
        '
        Me.chkBackup.AutoSize = True
        Me.chkBackup.Location = New System.Drawing.Point(21, 88)
        Me.chkBackup.Name = "chkBackup"
        Me.chkBackup.Size = New System.Drawing.Size(171, 16)
        Me.chkBackup.TabIndex = 3
        Me.chkBackup.Text = "終了時にバックアップを作成する"
        Me.chkBackup.UseVisualStyleBackColor = True
        '
        'chkNewRecordSameFlag
        '
        Me.chkNewRecordSameFlag.AutoSize = True
        Me.chkNewRecordSameFlag.Location = New System.Drawing.Point(21, 56)
        Me.chkNewRecordSameFlag.Name = "chkNewRecordSameFlag"
        Me.chkNewRecordSameFlag.Size = New System.Drawing.Size(260, 16)
        Me.chkNewRecordSameFlag.TabIndex = 2
        Me.chkNewRecordSameFlag.Text = "大会記録と同記録の場合も新記録として取り扱う"
        Me.chkNewRecordSameFlag.UseVisualStyleBackColor = True
        '
        'tpEvent
        '
        Me.tpEvent.Controls.Add(Me.lblEventInfo)
        Me.tpEvent.Controls.Add(Me.cmbEvent)
        Me.tpEvent.Controls.Add(Me.dgvEvent)
        Me.tpEvent.Location = New System.Drawing.Point(4, 22)
        Me.tpEvent.Name = "tpEvent"
        Me.tpEvent.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEvent.Size = New System.Drawing.Size(838, 303)
        Me.tpEvent.TabIndex = 1
        Me.tpEvent.Text = "競技"
        Me.tpEvent.UseVisualStyleBackColor = True
        '
        'lblEventInfo
        '
        Me.lblEventInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEventInfo.Location = New System.Drawing.Point(500, 8)
        Me.lblEventInfo.Name = "lblEventInfo"
        Me.lblEventInfo.Padding = New System.Windows.Forms.Padding(4)
        Me.lblEventInfo.Size = New System.Drawing.Size(332, 294)
        Me.lblEventInfo.TabIndex = 24
        Me.lblEventInfo.Text = resources.GetString("lblEventInfo.Text")
        '
        'cmbEvent
        '
        Me.cmbEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEvent.FormattingEnabled = True
        Me.cmbEvent.Location = New System.Drawing.Point(6, 6)
        Me.cmbEvent.Name = "cmbEvent"
        Me.cmbEvent.Size = New System.Drawing.Size(144, 20)
        Me.cmbEvent.TabIndex = 1
        '
        'dgvEvent
        '
        Me.dgvEvent.AllowUserToResizeRows = False
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvEvent.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.dgvEvent.CellMoveVertical = False
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvEvent.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.dgvEvent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvEvent.FilterOrderClass = ""
        Me.dgvEvent.FilterOrderSex = ""
        Me.dgvEvent.Location = New System.Drawing.Point(6, 32)
        Me.dgvEvent.MultiSelect = False
        Me.dgvEvent.Name = "dgvEvent"
        Me.dgvEvent.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvEvent.RowIndexPaint = True
        Me.dgvEvent.RowTemplate.Height = 21
        Me.dgvEvent.ShowEditingIcon = False
        Me.dgvEvent.Size = New System.Drawing.Size(488, 270)
        Me.dgvEvent.TabIndex = 0
        Me.dgvEvent.DefaultCellStyle.SelectionBackColor = Color.FromArgb(63, 195, 234)
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(638, 356)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(107, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(751, 356)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(107, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        '
        'txtFile
        '
        Me.txtFile.BackColor = System.Drawing.Color.White
        Me.txtFile.Location = New System.Drawing.Point(653, 12)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.Size = New System.Drawing.Size(200, 19)
        Me.txtFile.TabIndex = 6
        Me.txtFile.TabStop = False
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(602, 15)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(45, 12)
        Me.lblFile.TabIndex = 7
        Me.lblFile.Text = "ファイル :"
        '
        'chkHint
        '
        Me.chkHint.AutoSize = True
        Me.chkHint.Location = New System.Drawing.Point(21, 120)
        Me.chkHint.Name = "chkHint"
        Me.chkHint.Size = New System.Drawing.Size(162, 16)
        Me.chkHint.TabIndex = 4
        Me.chkHint.Text = "起動時にテクニックを表示する"
        Me.chkHint.UseVisualStyleBackColor = True
        '
        'dlgSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 392)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tcSetup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSetup"
        Me.Text = "設定"
        Me.tcSetup.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.tpEvent.ResumeLayout(False)
        CType(Me.dgvEvent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tcSetup As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tpEvent As System.Windows.Forms.TabPage
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dgvEvent As Swimmy.DataGridViewEX
    Friend WithEvents cmbEvent As System.Windows.Forms.ComboBox
    Friend WithEvents lblEventInfo As System.Windows.Forms.Label
    Friend WithEvents chkNewRecordSameFlag As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackup As System.Windows.Forms.CheckBox
    Friend WithEvents chkLapTime25 As System.Windows.Forms.CheckBox
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents btnResetColumnWidth As System.Windows.Forms.Button
    Friend WithEvents chkHint As System.Windows.Forms.CheckBox
End Class
