' Implements the award-printing dialog: four award-type panels, each with a checkbox grid of
' candidates, plus a live preview and the print loop. A background worker started at load clears
' the hidden tmp folder and reads sheet names from an Excel template workbook, and its completion
' handler fills the template and award-type combos. Each panel binds its grid and filter controls
' the first time it becomes visible. Entering a grid row starts a fresh worker (bgWorker3 to
' bgWorker6) for preview, and btnPrint calls the same DoWork methods directly for each checked
' row. The shared UpdateFlag stays False while panels bind, so RowEnter does not start preview
' workers during setup.
Option Explicit On

Partial Public Class dlgPrintPreviewAward
    Inherits System.Windows.Forms.Form

#Region "EventHandler"

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        ' Printing goes ahead only when CheckCharge returns True; otherwise no dialog is shown.
        If Not CheckCharge() Then Exit Sub

        Dim pdPrint As PrintDialog = New PrintDialog()
        pdPrint = New PrintDialog
        pdPrint.PrintToFile = False

        ' Nothing is printed when the dialog is cancelled, but the dialog is still disposed at the
        ' end of the method.
        If pdPrint.ShowDialog() = DialogResult.OK Then
            ' cmbAwardType.SelectedValue is the 種類ID bound in bgWorker1_RunWorkerCompleted, and
            ' each of the four IDs maps to its own grid and DoWork method.
            If cmbAwardType.SelectedValue = 1 Then
                For Each r As DataGridViewRow In dgvAwardTarget1.Rows
                    ' Rows whose checkbox column C is DBNull (never set) or compares equal to 0
                    ' (False) are skipped, so only ticked rows are printed.
                    If r.Cells("C").Value Is DBNull.Value OrElse r.Cells("C").Value = 0 Then Continue For

                    Dim j As Short = pdPrint.PrinterSettings.Copies
                    ' DoWork runs synchronously on the UI thread with no sender. The argument
                    ' array is {template name, grid row}, the same layout that RowEnter passes to
                    ' the preview worker, so each row is rendered before its output file is
                    ' loaded.
                    bgWorker3_DoWork(Nothing, New System.ComponentModel.DoWorkEventArgs(New Object(1) {cmbAwardTemplate.Text, dgvAwardTarget1.Rows(r.Index)}))
                    ' Each copy reloads and prints the template's .tmpp file separately. For
                    ' example, Copies = 3 with two ticked rows renders twice and sends six print
                    ' jobs.
                    For i As Integer = 1 To pdPrint.PrinterSettings.Copies
                        Dim pdfDoc = New Spire.Pdf.PdfDocument()
                        pdfDoc.LoadFromFile(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmpp")
                        pdfDoc.PrintSettings.PrinterName = pdPrint.PrinterSettings.PrinterName
                        ' The paper size comes from the chosen printer's default page settings,
                        ' not from any per-job page setup.
                        pdfDoc.PrintSettings.PaperSize = pdPrint.PrinterSettings.DefaultPageSettings.PaperSize
                        pdfDoc.Print()
                    Next
                Next
            ElseIf cmbAwardType.SelectedValue = 2 Then
                For Each r As DataGridViewRow In dgvAwardTarget2.Rows
                    If r.Cells("C").Value Is DBNull.Value OrElse r.Cells("C").Value = 0 Then Continue For

                    Dim j As Short = pdPrint.PrinterSettings.Copies
                    ' Same per-row flow as type 1, but rendered through bgWorker4_DoWork.
                    bgWorker4_DoWork(Nothing, New System.ComponentModel.DoWorkEventArgs(New Object(1) {cmbAwardTemplate.Text, dgvAwardTarget2.Rows(r.Index)}))
                    For i As Integer = 1 To pdPrint.PrinterSettings.Copies
                        Dim pdfDoc = New Spire.Pdf.PdfDocument()
                        pdfDoc.LoadFromFile(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmpp")
                        pdfDoc.PrintSettings.PrinterName = pdPrint.PrinterSettings.PrinterName
                        pdfDoc.PrintSettings.PaperSize = pdPrint.PrinterSettings.DefaultPageSettings.PaperSize
                        pdfDoc.Print()
                    Next
                Next
            ElseIf cmbAwardType.SelectedValue = 3 Then
                For Each r As DataGridViewRow In dgvAwardTarget3.Rows
                    If r.Cells("C").Value Is DBNull.Value OrElse r.Cells("C").Value = 0 Then Continue For

                    Dim j As Short = pdPrint.PrinterSettings.Copies
                    ' Same per-row flow, rendered through bgWorker5_DoWork.
                    bgWorker5_DoWork(Nothing, New System.ComponentModel.DoWorkEventArgs(New Object(1) {cmbAwardTemplate.Text, dgvAwardTarget3.Rows(r.Index)}))
                    For i As Integer = 1 To pdPrint.PrinterSettings.Copies
                        Dim pdfDoc = New Spire.Pdf.PdfDocument()
                        pdfDoc.LoadFromFile(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmpp")
                        pdfDoc.PrintSettings.PrinterName = pdPrint.PrinterSettings.PrinterName
                        pdfDoc.PrintSettings.PaperSize = pdPrint.PrinterSettings.DefaultPageSettings.PaperSize
                        pdfDoc.Print()
                    Next
                Next
            ElseIf cmbAwardType.SelectedValue = 4 Then
                For Each r As DataGridViewRow In dgvAwardTarget4.Rows
                    If r.Cells("C").Value Is DBNull.Value OrElse r.Cells("C").Value = 0 Then Continue For

                    Dim j As Short = pdPrint.PrinterSettings.Copies
                    ' Type 4 adds a third element, the team-category display text from
                    ' cmbAwardTeam4, matching the array built in dgvAwardTarget4_RowEnter.
                    bgWorker6_DoWork(Nothing, New System.ComponentModel.DoWorkEventArgs(New Object(2) {cmbAwardTemplate.Text, dgvAwardTarget4.Rows(r.Index), cmbAwardTeam4.Text}))
                    For i As Integer = 1 To pdPrint.PrinterSettings.Copies
                        Dim pdfDoc = New Spire.Pdf.PdfDocument()
                        pdfDoc.LoadFromFile(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmpp")
                        pdfDoc.PrintSettings.PrinterName = pdPrint.PrinterSettings.PrinterName
                        pdfDoc.PrintSettings.PaperSize = pdPrint.PrinterSettings.DefaultPageSettings.PaperSize
                        pdfDoc.Print()
                    Next
                Next
            End If
        End If

        pdPrint.Dispose()
    End Sub

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lazy setup runs only when the panel becomes visible and its grid has no DataSource yet, so
    ''' it happens once per dialog instance.
    ''' </summary>
    Private Sub pnlAwardType1_VisibleChanged(sender As Object, e As System.EventArgs) Handles pnlAwardType1.VisibleChanged
        Dim pnlBase As Panel = DirectCast(sender, Panel)
        If Not pnlBase.Visible Then Exit Sub
        ' The grid's DataSource doubles as the "already initialised" marker, so it must not be
        ' cleared elsewhere if re-initialisation is unwanted.
        If dgvAwardTarget1.DataSource IsNot Nothing Then Exit Sub

        udAwardRank1.Minimum = 1
        udAwardRank1.Maximum = 99
        udAwardRank1.Value = 1
        ' While the grid is being bound here, cmbAwardStyle1 has no DataSource yet, so
        ' dgvAwardTarget1_RowEnter exits on its combo check and starts no preview.
        Dim table As DataTable = GetTableFromSQL(GetSQL_RankingView())
        Dim bind = New BindingSource
        bind.DataSource = table
        dgvAwardTarget1.DataSource = bind

        Dim col As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn()
        ' Column C is the selection checkbox that btnPrint reads to decide which rows to print.
        dgvAwardTarget1.SetDataGridViewCustomColumn(col, "C")
        SetDataGridViewColumnAwardMember1()

        ' Binding the combo below raises SelectedValueChanged, which runs SetFilter1, and can move
        ' the current row. UpdateFlag = False keeps RowEnter from starting preview workers during
        ' that.
        UpdateFlag = False
        ' Lists each program number that appears in 記録DB with a non-null number and 組 <> 0, once
        ' per number, displayed as "NO. name" and ordered by number.
        table = GetTableFromSQL("SELECT R.プログラムNO, R.プログラムNO & '. ' & プログラム AS プログラム FROM 記録DB R LEFT JOIN プログラムNOマスタ P ON P.プログラムNO = R.プログラムNO WHERE R.プログラムNO IS NOT NULL AND 組 <> 0 GROUP BY R.プログラムNO, プログラム ORDER BY R.プログラムNO")
        cmbAwardStyle1.ValueMember = "プログラムNO"
        cmbAwardStyle1.DisplayMember = "プログラム"
        cmbAwardStyle1.DataSource = table
        ' Clearing the current cell leaves no row selected, so the first preview starts only when
        ' the user enters a row.
        dgvAwardTarget1.CurrentCell = Nothing
        UpdateFlag = True

        Dim chk As CheckBox = dgvAwardTarget1.SetHeaderCheckBox("C")
        ' All four header checkboxes share one CheckedChanged handler.
        AddHandler chk.CheckedChanged, AddressOf dgvAwardTargetCheckBox_CheckedChanged
    End Sub

    Private Sub cmbAwardStyle1_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles cmbAwardStyle1.SelectedValueChanged
        SetFilter1()
    End Sub

    Private Sub udAwardRank1_ValueChanged(sender As Object, e As System.EventArgs) Handles udAwardRank1.ValueChanged
        SetFilter1()
    End Sub

    Private Sub dgvAwardTarget1_RowEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAwardTarget1.RowEnter
        ' A preview needs a chosen template, a bound filter combo and UpdateFlag = True; any
        ' missing condition skips the preview silently.
        If cmbAwardTemplate.Text = "" Then Exit Sub
        If cmbAwardStyle1.DataSource Is Nothing Then Exit Sub
        If Not UpdateFlag Then Exit Sub

        ' Preview checks for the template's .tmp file, while printing loads .tmpp. When .tmp is
        ' missing, lblPreviewInfo is shown instead of starting a worker.
        If Not System.IO.File.Exists(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmp") Then
            lblPreviewInfo.BringToFront()
        Else
            lblPreviewInfo.SendToBack()
            pnlPreviewWait.BringToFront()
            ' A new BackgroundWorker is created on every row entry, with its handlers wired by
            ' AddHandler rather than through a designer component.
            Dim bw As New System.ComponentModel.BackgroundWorker
            AddHandler bw.DoWork, AddressOf Me.bgWorker3_DoWork
            AddHandler bw.RunWorkerCompleted, AddressOf Me.bgWorker3_RunWorkerCompleted
            bw.RunWorkerAsync(New Object(1) {cmbAwardTemplate.Text, dgvAwardTarget1.Rows(e.RowIndex)})
        End If
    End Sub

    Private Sub pnlAwardType2_VisibleChanged(sender As Object, e As System.EventArgs) Handles pnlAwardType2.VisibleChanged
        Dim pnlBase As Panel = DirectCast(sender, Panel)
        If Not pnlBase.Visible Then Exit Sub
        If dgvAwardTarget2.DataSource IsNot Nothing Then Exit Sub

        Dim table As DataTable = GetTableFromSQL(GetSQL_Award2())
        Dim bind = New BindingSource
        bind.DataSource = table
        dgvAwardTarget2.DataSource = bind

        Dim col As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn()
        dgvAwardTarget2.SetDataGridViewCustomColumn(col, "C")
        SetDataGridViewColumnAwardMember2()

        UpdateFlag = False
        ' The group combo is bound while UpdateFlag is False, so its SelectedValueChanged
        ' filtering does not trigger previews.
        table = GetTableFromSQL(GetSQL_Group())
        cmbAwardGroup2.ValueMember = "所属ID"
        cmbAwardGroup2.DisplayMember = "所属"
        cmbAwardGroup2.DataSource = table
        dgvAwardTarget2.CurrentCell = Nothing
        UpdateFlag = True

        Dim chk As CheckBox = dgvAwardTarget2.SetHeaderCheckBox("C")
        AddHandler chk.CheckedChanged, AddressOf dgvAwardTargetCheckBox_CheckedChanged
    End Sub

    Private Sub cmbAwardGroup2_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles cmbAwardGroup2.SelectedValueChanged
        SetFilter2()
    End Sub

    Private Sub dgvAwardTarget2_RowEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAwardTarget2.RowEnter
        If cmbAwardTemplate.Text = "" Then Exit Sub
        ' The combo check blocks previews while the grid is bound in pnlAwardType2_VisibleChanged,
        ' before cmbAwardGroup2 has a DataSource.
        If cmbAwardGroup2.DataSource Is Nothing Then Exit Sub
        If Not UpdateFlag Then Exit Sub

        If Not System.IO.File.Exists(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmp") Then
            lblPreviewInfo.BringToFront()
        Else
            lblPreviewInfo.SendToBack()
            pnlPreviewWait.BringToFront()
            Dim bw As New System.ComponentModel.BackgroundWorker
            AddHandler bw.DoWork, AddressOf Me.bgWorker4_DoWork
            AddHandler bw.RunWorkerCompleted, AddressOf Me.bgWorker4_RunWorkerCompleted
            bw.RunWorkerAsync(New Object(1) {cmbAwardTemplate.Text, dgvAwardTarget2.Rows(e.RowIndex)})
        End If
    End Sub


    Private Sub pnlAwardType3_VisibleChanged(sender As Object, e As System.EventArgs) Handles pnlAwardType3.VisibleChanged
        Dim pnlBase As Panel = DirectCast(sender, Panel)
        If Not pnlBase.Visible Then Exit Sub
        If dgvAwardTarget3.DataSource IsNot Nothing Then Exit Sub

        udAwardRank3.Minimum = 1
        udAwardRank3.Maximum = 99
        udAwardRank3.Value = 1

        ' Panel 3 has no filter combo for RowEnter to check, so UpdateFlag is lowered before the
        ' grid is bound rather than after.
        UpdateFlag = False
        Dim table As DataTable = GetTableFromSQL(GetSQL_WinNew())
        Dim bind = New BindingSource
        bind.DataSource = table
        dgvAwardTarget3.DataSource = bind
        Dim col As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn()
        dgvAwardTarget3.SetDataGridViewCustomColumn(col, "C")
        SetDataGridViewColumnAwardMember3()
        ' The rank filter is applied once here because no combo binding triggers it for this
        ' panel.
        SetFilter3()
        dgvAwardTarget3.CurrentCell = Nothing
        UpdateFlag = True

        Dim chk As CheckBox = dgvAwardTarget3.SetHeaderCheckBox("C")
        AddHandler chk.CheckedChanged, AddressOf dgvAwardTargetCheckBox_CheckedChanged
    End Sub

    Private Sub udAwardRank3_ValueChanged(sender As Object, e As System.EventArgs) Handles udAwardRank3.ValueChanged
        SetFilter3()
    End Sub

    Private Sub dgvAwardTarget3_RowEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAwardTarget3.RowEnter
        If cmbAwardTemplate.Text = "" Then Exit Sub
        ' Without a combo guard, this handler relies only on UpdateFlag to ignore rows entered
        ' during setup.
        If Not UpdateFlag Then Exit Sub

        If Not System.IO.File.Exists(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmp") Then
            lblPreviewInfo.BringToFront()
        Else
            lblPreviewInfo.SendToBack()
            pnlPreviewWait.BringToFront()
            Dim bw As New System.ComponentModel.BackgroundWorker
            AddHandler bw.DoWork, AddressOf Me.bgWorker5_DoWork
            AddHandler bw.RunWorkerCompleted, AddressOf Me.bgWorker5_RunWorkerCompleted
            bw.RunWorkerAsync(New Object(1) {cmbAwardTemplate.Text, dgvAwardTarget3.Rows(e.RowIndex)})
        End If
    End Sub

    Private Sub pnlAwardType4_VisibleChanged(sender As Object, e As System.EventArgs) Handles pnlAwardType4.VisibleChanged
        Dim pnlBase As Panel = DirectCast(sender, Panel)
        If Not pnlBase.Visible Then Exit Sub
        If dgvAwardTarget4.DataSource IsNot Nothing Then Exit Sub

        udAwardRank4.Minimum = 1
        udAwardRank4.Maximum = 99
        udAwardRank4.Value = 1
        Dim table As DataTable = GetTableFromSQL(GetSQL_TeamView())
        Dim bind = New BindingSource
        bind.DataSource = table
        dgvAwardTarget4.DataSource = bind

        Dim col As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn()
        dgvAwardTarget4.SetDataGridViewCustomColumn(col, "C")
        SetDataGridViewColumnAwardMember4()

        UpdateFlag = False
        ' The team-category list is a fixed in-memory table with IDs 1 to 3 rather than a database
        ' query.
        table = New DataTable
        table.Columns.Add("チーム種別ID", GetType(Integer))
        table.Columns.Add("チーム種別", GetType(String))
        table.Rows.Add(1, "男女総合")
        table.Rows.Add(2, "女子総合")
        table.Rows.Add(3, "男子総合")
        cmbAwardTeam4.ValueMember = "チーム種別ID"
        cmbAwardTeam4.DisplayMember = "チーム種別"
        cmbAwardTeam4.DataSource = table
        dgvAwardTarget4.CurrentCell = Nothing
        UpdateFlag = True

        Dim chk As CheckBox = dgvAwardTarget4.SetHeaderCheckBox("C")
        AddHandler chk.CheckedChanged, AddressOf dgvAwardTargetCheckBox_CheckedChanged
    End Sub

    Private Sub cmbAwardTeam4_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles cmbAwardTeam4.SelectedValueChanged
        SetFilter4()
    End Sub

    Private Sub udAwardRank4_ValueChanged(sender As Object, e As System.EventArgs) Handles udAwardRank4.ValueChanged
        SetFilter4()
    End Sub

    Private Sub dgvAwardTarget4_RowEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAwardTarget4.RowEnter
        If cmbAwardTemplate.Text = "" Then Exit Sub
        If cmbAwardTeam4.DataSource Is Nothing Then Exit Sub
        If Not UpdateFlag Then Exit Sub

        If Not System.IO.File.Exists(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmp") Then
            lblPreviewInfo.BringToFront()
        Else
            lblPreviewInfo.SendToBack()
            pnlPreviewWait.BringToFront()
            Dim bw As New System.ComponentModel.BackgroundWorker
            AddHandler bw.DoWork, AddressOf Me.bgWorker6_DoWork
            AddHandler bw.RunWorkerCompleted, AddressOf Me.bgWorker6_RunWorkerCompleted
            ' The worker receives the combo's display text (for example the row labelled with ID
            ' 2), not its numeric ID.
            bw.RunWorkerAsync(New Object(2) {cmbAwardTemplate.Text, dgvAwardTarget4.Rows(e.RowIndex), cmbAwardTeam4.Text})
        End If
    End Sub

    ''' <summary>
    ''' Runs when the dialog loads. It prepares the tmp folder and returns a table of (種類ID, sheet
    ''' name) pairs as e.Result.
    ''' </summary>
    Private Sub bgWorker1_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker1.DoWork
        If Not System.IO.Directory.Exists(DATABASE_PATH) Then System.IO.Directory.CreateDirectory(DATABASE_PATH)
        ' The tmp folder is marked hidden only when it is first created; an existing folder keeps
        ' its attributes.
        If Not System.IO.Directory.Exists(DATABASE_PATH & "\tmp") Then
            System.IO.Directory.CreateDirectory(DATABASE_PATH & "\tmp")
            Dim di As New System.IO.DirectoryInfo(DATABASE_PATH & "\tmp")
            di.Attributes = di.Attributes Or IO.FileAttributes.Hidden
        End If

        '仮保存Fileを削除する
        Dim filePaths As String() = System.IO.Directory.GetFiles(DATABASE_PATH & "\tmp")
        For Each filePath As String In filePaths
            IO.File.Delete(filePath)
        Next

        ' The new table receives one row per worksheet whose name contains an award type's 種類
        ' text.
        Dim awardTypeTable As DataTable = GetTableAwardType()
        Dim table As DataTable = New DataTable()
        table.Columns.Add("種類ID", GetType(Integer))
        table.Columns.Add("テンプレート", GetType(String))

        Dim app As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim books As Microsoft.Office.Interop.Excel.Workbooks = Nothing
        Dim book1 As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim book2 As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim sheets As Microsoft.Office.Interop.Excel.Sheets = Nothing
        Dim sheets2 As Microsoft.Office.Interop.Excel.Sheets = Nothing
        Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim sheet2 As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            app = New Microsoft.Office.Interop.Excel.Application()

            books = app.Workbooks
            ' Workbooks.Add with a path creates a new unsaved workbook based on the template file,
            ' so the template itself is not opened for editing.
            book1 = books.Add(DATABASE_PATH & "\テンプレート.xls")
            sheets = book1.Worksheets

            app.DisplayAlerts = False 'ダイアログを表示する場合はTrueを指定する
            ' Excel collections are 1-based. For each sheet, the first award type whose name
            ' appears in the sheet name wins, so a sheet matching two types is listed only under
            ' the earlier row. Sheets matching no type are left out.
            For i As Integer = 1 To sheets.Count
                sheet = DirectCast(sheets(i), Microsoft.Office.Interop.Excel.Worksheet)
                For Each R As DataRow In awardTypeTable.Rows
                    If sheet.Name.Contains(CStr(R("種類"))) Then
                        table.Rows.Add(R("種類ID"), sheet.Name)
                        Exit For
                    End If
                Next
                ' Each sheet is released inside the loop and set to Nothing, so the Finally block
                ' does not release it a second time.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet)
                sheet = Nothing
            Next i
            ' Result is set only when the whole loop succeeds. After a caught exception it stays
            ' Nothing, which makes the completed handler return early.
            e.Result = table
        Catch ex As Exception
            ' This worker starts in Load, before Mono gives the dialog its thread (Me.Invoke would run here),
            ' so the box goes to the main window's thread.
            _frm.Invoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
        Finally
            ' Alerts are turned off before Quit so Excel does not prompt to save the unsaved
            ' workbook.
            If app IsNot Nothing Then
                app.DisplayAlerts = False
                app.Quit()
                app.DisplayAlerts = True '終了時にエラーにならないようにTrueに戻す
            End If
            ' COM references are released from child to parent (sheets, then workbooks, then the
            ' application) so Excel can shut down.
            If sheet IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet)
            If sheet2 IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet2)
            If sheets IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(sheets)
            If sheets2 IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(sheets2)
            If book1 IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(book1)
            If book2 IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(book2)
            If books IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(books)
            If app IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after bgWorker1 and binds the template and award-type combos from its
    ''' result.
    ''' </summary>
    Private Sub bgWorker1_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' A Nothing result (Excel failed) leaves the combos unbound and the preview panel not
        ' brought forward.
        If e.Result Is Nothing Then Exit Sub
        Dim awardTemplateTable As DataTable = CType(e.Result, DataTable)
        ' listValue gains one empty list per template row, appended to whatever it already holds.
        ' For example, 5 matched sheets add 5 entries.
        For j As Integer = 0 To awardTemplateTable.Rows.Count - 1
            listValue.Add(New List(Of List(Of String)))
        Next

        Dim bind As BindingSource = New BindingSource()
        bind.DataSource = awardTemplateTable
        ' Both value and display are the sheet name, so cmbAwardTemplate.Text is the name used to
        ' build the tmp file paths in preview and print.
        cmbAwardTemplate.ValueMember = "テンプレート"
        cmbAwardTemplate.DisplayMember = "テンプレート"
        cmbAwardTemplate.DataSource = bind
        Dim table As DataTable = GetTableAwardType()
        cmbAwardType.ValueMember = "種類ID"
        cmbAwardType.DisplayMember = "種類"
        ' These 種類ID values are what btnPrint compares against 1 to 4.
        cmbAwardType.DataSource = table

        pnlPrintPreviewAward.BringToFront()
    End Sub

#End Region

End Class
