<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPrintPreview
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ppcPreview = New System.Windows.Forms.PrintPreviewControl()
        Me.pnlPrintPreview = New System.Windows.Forms.Panel()
        Me.pbWait = New System.Windows.Forms.ProgressBar()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.btnSetupPrint = New System.Windows.Forms.Button()
        Me.udPage = New System.Windows.Forms.NumericUpDown()
        Me.lblPage = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnSetupPage = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.pnlPrintPreview.SuspendLayout()
        CType(Me.udPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ppcPreview
        '
        Me.ppcPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ppcPreview.Location = New System.Drawing.Point(180, 0)
        Me.ppcPreview.Name = "ppcPreview"
        Me.ppcPreview.Size = New System.Drawing.Size(487, 419)
        Me.ppcPreview.TabIndex = 3
        Me.ppcPreview.TabStop = False
        '
        'pnlPrintPreview
        '
        Me.pnlPrintPreview.Controls.Add(Me.pbWait)
        Me.pnlPrintPreview.Controls.Add(Me.btnExcel)
        Me.pnlPrintPreview.Controls.Add(Me.btnSetupPrint)
        Me.pnlPrintPreview.Controls.Add(Me.udPage)
        Me.pnlPrintPreview.Controls.Add(Me.lblPage)
        Me.pnlPrintPreview.Controls.Add(Me.btnPrint)
        Me.pnlPrintPreview.Controls.Add(Me.btnSetupPage)
        Me.pnlPrintPreview.Controls.Add(Me.btnExit)
        Me.pnlPrintPreview.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPrintPreview.Location = New System.Drawing.Point(0, 0)
        Me.pnlPrintPreview.Name = "pnlPrintPreview"
        Me.pnlPrintPreview.Size = New System.Drawing.Size(180, 419)
        Me.pnlPrintPreview.TabIndex = 4
        '
        'pbWait
        '
        Me.pbWait.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbWait.Location = New System.Drawing.Point(12, 344)
        Me.pbWait.Name = "pbWait"
        Me.pbWait.Size = New System.Drawing.Size(155, 18)
        Me.pbWait.TabIndex = 5
        '
        'btnExcel
        '
        Me.btnExcel.Location = New System.Drawing.Point(12, 170)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(155, 24)
        Me.btnExcel.TabIndex = 5
        Me.btnExcel.Text = "エクセル出力(&E)..."
        Me.btnExcel.UseVisualStyleBackColor = True
        '
        'btnSetupPrint
        '
        Me.btnSetupPrint.Location = New System.Drawing.Point(12, 91)
        Me.btnSetupPrint.Name = "btnSetupPrint"
        Me.btnSetupPrint.Size = New System.Drawing.Size(155, 24)
        Me.btnSetupPrint.TabIndex = 3
        Me.btnSetupPrint.Text = "印刷設定(&T)..."
        Me.btnSetupPrint.UseVisualStyleBackColor = True
        '
        'udPage
        '
        Me.udPage.Location = New System.Drawing.Point(119, 12)
        Me.udPage.Name = "udPage"
        Me.udPage.Size = New System.Drawing.Size(48, 19)
        Me.udPage.TabIndex = 1
        Me.udPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPage
        '
        Me.lblPage.AutoSize = True
        Me.lblPage.Location = New System.Drawing.Point(79, 16)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(35, 12)
        Me.lblPage.TabIndex = 3
        Me.lblPage.Text = "ページ"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(12, 130)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(155, 24)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "印刷(&P)..."
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnSetupPage
        '
        Me.btnSetupPage.Location = New System.Drawing.Point(12, 52)
        Me.btnSetupPage.Name = "btnSetupPage"
        Me.btnSetupPage.Size = New System.Drawing.Size(155, 24)
        Me.btnSetupPage.TabIndex = 2
        Me.btnSetupPage.Text = "ページ設定(&S)..."
        Me.btnSetupPage.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(12, 383)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(155, 24)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "終了(&X)"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'dlgPrintPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 419)
        Me.Controls.Add(Me.ppcPreview)
        Me.Controls.Add(Me.pnlPrintPreview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPrintPreview"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "印刷"
        Me.pnlPrintPreview.ResumeLayout(False)
        Me.pnlPrintPreview.PerformLayout()
        CType(Me.udPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ppcPreview As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents pnlPrintPreview As System.Windows.Forms.Panel
    Friend WithEvents udPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnSetupPage As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnSetupPrint As System.Windows.Forms.Button
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents pbWait As ProgressBar
End Class
