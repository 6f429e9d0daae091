<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgExeProgramOrder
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblExeProgramOrder = New System.Windows.Forms.Label()
        Me.dgvExeProgramOrder = New Swimmy.DataGridViewEX()
        CType(Me.dgvExeProgramOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(456, 341)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 22)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "キャンセル"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(346, 341)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 22)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        '
        'lblExeProgramOrder
        '
        Me.lblExeProgramOrder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExeProgramOrder.Location = New System.Drawing.Point(332, 24)
        Me.lblExeProgramOrder.Name = "lblExeProgramOrder"
        Me.lblExeProgramOrder.Padding = New System.Windows.Forms.Padding(4)
        Me.lblExeProgramOrder.Size = New System.Drawing.Size(228, 296)
        Me.lblExeProgramOrder.TabIndex = 39
        Me.lblExeProgramOrder.Text = "プログラムの整理を行います。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "泳者の存在しない組は削除され、組を詰めて整理し" &
    "ます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "準決勝以上のレースは、プ" &
    "ログラム作成時に泳者の存在しない組を作成するので、プログラム整理の対象外になっています。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "準決勝以上のレースでプログラム整理が必要な場合は、手動で削除する" &
    "か、上記のリストにチェックをつけ、対象にしてください。"
        '
        'dgvExeProgramOrder
        '
        Me.dgvExeProgramOrder.AllowUserToAddRows = False
        Me.dgvExeProgramOrder.AllowUserToDeleteRows = False
        Me.dgvExeProgramOrder.AllowUserToResizeColumns = False
        Me.dgvExeProgramOrder.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvExeProgramOrder.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvExeProgramOrder.CellMoveVertical = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvExeProgramOrder.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvExeProgramOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExeProgramOrder.FilterOrderClass = ""
        Me.dgvExeProgramOrder.FilterOrderSex = ""
        Me.dgvExeProgramOrder.Location = New System.Drawing.Point(25, 24)
        Me.dgvExeProgramOrder.MultiSelect = False
        Me.dgvExeProgramOrder.Name = "dgvExeProgramOrder"
        Me.dgvExeProgramOrder.RowHeadersVisible = False
        Me.dgvExeProgramOrder.RowIndexPaint = True
        Me.dgvExeProgramOrder.RowTemplate.Height = 21
        Me.dgvExeProgramOrder.ShowEditingIcon = False
        Me.dgvExeProgramOrder.Size = New System.Drawing.Size(296, 296)
        Me.dgvExeProgramOrder.TabIndex = 1
        Me.dgvExeProgramOrder.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(63, 195, 234)
        '
        'dlgExeProgramOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(583, 375)
        Me.Controls.Add(Me.dgvExeProgramOrder)
        Me.Controls.Add(Me.lblExeProgramOrder)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgExeProgramOrder"
        Me.ShowIcon = False
        Me.Text = "プログラム整理"
        CType(Me.dgvExeProgramOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblExeProgramOrder As System.Windows.Forms.Label
    Friend WithEvents dgvExeProgramOrder As Swimmy.DataGridViewEX
End Class
