<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgClassSample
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvClassSampleTeam = New Swimmy.DataGridViewEX()
        Me.dgvClassSampleIndividual = New Swimmy.DataGridViewEX()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmbClassSample = New System.Windows.Forms.ComboBox()
        Me.lblClassSampleIndividual = New System.Windows.Forms.Label()
        Me.lblClassSampleTeam = New System.Windows.Forms.Label()
        CType(Me.dgvClassSampleTeam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClassSampleIndividual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvClassSampleTeam
        '
        Me.dgvClassSampleTeam.AllowUserToAddRows = False
        Me.dgvClassSampleTeam.AllowUserToDeleteRows = False
        Me.dgvClassSampleTeam.AllowUserToResizeColumns = False
        Me.dgvClassSampleTeam.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvClassSampleTeam.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvClassSampleTeam.CellMoveVertical = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClassSampleTeam.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvClassSampleTeam.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClassSampleTeam.Location = New System.Drawing.Point(383, 68)
        Me.dgvClassSampleTeam.MultiSelect = False
        Me.dgvClassSampleTeam.Name = "dgvClassSampleTeam"
        Me.dgvClassSampleTeam.ReadOnly = True
        Me.dgvClassSampleTeam.RowTemplate.Height = 21
        Me.dgvClassSampleTeam.ShowEditingIcon = False
        Me.dgvClassSampleTeam.Size = New System.Drawing.Size(363, 239)
        Me.dgvClassSampleTeam.TabIndex = 3
        Me.dgvClassSampleTeam.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(63, 195, 234)
        '
        'dgvClassSampleIndividual
        '
        Me.dgvClassSampleIndividual.AllowUserToAddRows = False
        Me.dgvClassSampleIndividual.AllowUserToDeleteRows = False
        Me.dgvClassSampleIndividual.AllowUserToResizeColumns = False
        Me.dgvClassSampleIndividual.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvClassSampleIndividual.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvClassSampleIndividual.CellMoveVertical = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClassSampleIndividual.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvClassSampleIndividual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClassSampleIndividual.Location = New System.Drawing.Point(12, 68)
        Me.dgvClassSampleIndividual.MultiSelect = False
        Me.dgvClassSampleIndividual.Name = "dgvClassSampleIndividual"
        Me.dgvClassSampleIndividual.ReadOnly = True
        Me.dgvClassSampleIndividual.RowTemplate.Height = 21
        Me.dgvClassSampleIndividual.ShowEditingIcon = False
        Me.dgvClassSampleIndividual.Size = New System.Drawing.Size(361, 239)
        Me.dgvClassSampleIndividual.TabIndex = 2
        Me.dgvClassSampleIndividual.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(63, 195, 234)
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnCancel.Location = New System.Drawing.Point(639, 319)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(107, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.btnOK.Location = New System.Drawing.Point(526, 319)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(107, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cmbClassSample
        '
        Me.cmbClassSample.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClassSample.FormattingEnabled = True
        Me.cmbClassSample.Location = New System.Drawing.Point(12, 12)
        Me.cmbClassSample.Name = "cmbClassSample"
        Me.cmbClassSample.Size = New System.Drawing.Size(361, 20)
        Me.cmbClassSample.TabIndex = 1
        '
        'lblClassSampleIndividual
        '
        Me.lblClassSampleIndividual.AutoSize = True
        Me.lblClassSampleIndividual.Location = New System.Drawing.Point(10, 44)
        Me.lblClassSampleIndividual.Name = "lblClassSampleIndividual"
        Me.lblClassSampleIndividual.Size = New System.Drawing.Size(29, 12)
        Me.lblClassSampleIndividual.TabIndex = 6
        Me.lblClassSampleIndividual.Text = "個人"
        '
        'lblClassSampleTeam
        '
        Me.lblClassSampleTeam.AutoSize = True
        Me.lblClassSampleTeam.Location = New System.Drawing.Point(381, 44)
        Me.lblClassSampleTeam.Name = "lblClassSampleTeam"
        Me.lblClassSampleTeam.Size = New System.Drawing.Size(29, 12)
        Me.lblClassSampleTeam.TabIndex = 7
        Me.lblClassSampleTeam.Text = "団体"
        '
        'dlgClassSample
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 355)
        Me.Controls.Add(Me.lblClassSampleTeam)
        Me.Controls.Add(Me.lblClassSampleIndividual)
        Me.Controls.Add(Me.cmbClassSample)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.dgvClassSampleTeam)
        Me.Controls.Add(Me.dgvClassSampleIndividual)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgClassSample"
        Me.Text = "クラスサンプル"
        CType(Me.dgvClassSampleTeam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClassSampleIndividual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvClassSampleTeam As DataGridViewEX
    Friend WithEvents dgvClassSampleIndividual As DataGridViewEX
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents cmbClassSample As ComboBox
    Friend WithEvents lblClassSampleIndividual As Label
    Friend WithEvents lblClassSampleTeam As Label

End Class
