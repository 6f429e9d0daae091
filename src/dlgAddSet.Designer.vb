<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAddSet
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.cmbNO = New System.Windows.Forms.ComboBox
        Me.lblNO = New System.Windows.Forms.Label
        Me.lblSet = New System.Windows.Forms.Label
        Me.cmbSet = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(162, 92)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 22)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "キャンセル"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(52, 92)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 22)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'cmbNO
        '
        Me.cmbNO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNO.FormattingEnabled = True
        Me.cmbNO.Location = New System.Drawing.Point(39, 20)
        Me.cmbNO.Name = "cmbNO"
        Me.cmbNO.Size = New System.Drawing.Size(225, 20)
        Me.cmbNO.TabIndex = 1
        '
        'lblNO
        '
        Me.lblNO.AutoSize = True
        Me.lblNO.Location = New System.Drawing.Point(12, 23)
        Me.lblNO.Name = "lblNO"
        Me.lblNO.Size = New System.Drawing.Size(21, 12)
        Me.lblNO.TabIndex = 33
        Me.lblNO.Text = "No."
        '
        'lblSet
        '
        Me.lblSet.AutoSize = True
        Me.lblSet.Location = New System.Drawing.Point(12, 58)
        Me.lblSet.Name = "lblSet"
        Me.lblSet.Size = New System.Drawing.Size(17, 12)
        Me.lblSet.TabIndex = 37
        Me.lblSet.Text = "組"
        '
        'cmbSet
        '
        Me.cmbSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSet.FormattingEnabled = True
        Me.cmbSet.Location = New System.Drawing.Point(39, 55)
        Me.cmbSet.Name = "cmbSet"
        Me.cmbSet.Size = New System.Drawing.Size(69, 20)
        Me.cmbSet.TabIndex = 38
        '
        'dlgAddSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(282, 126)
        Me.Controls.Add(Me.cmbSet)
        Me.Controls.Add(Me.lblSet)
        Me.Controls.Add(Me.lblNO)
        Me.Controls.Add(Me.cmbNO)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAddSet"
        Me.ShowIcon = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmbNO As System.Windows.Forms.ComboBox
    Friend WithEvents lblNO As System.Windows.Forms.Label
    Friend WithEvents lblSet As System.Windows.Forms.Label
    Friend WithEvents cmbSet As System.Windows.Forms.ComboBox
End Class
