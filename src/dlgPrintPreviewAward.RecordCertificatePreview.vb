' Fills an Excel award template with one grid row's results on a background worker and turns it
' into a PDF that the dialog shows as a preview. The worker receives a template name and a row. It
' looks up that template's list of cell-address and field-key pairs and gathers the row's event
' times, split into minutes, seconds and fraction. It then opens a new workbook from the
' template's .tmp file through Excel interop, writes each mapped cell, exports a PDF and renames
' it to .tmpp. The completion handler then loads that .tmpp path, so both handlers rely on the
' same name built from DATABASE_PATH and the template name.
Imports System.IO
Imports System.Runtime.InteropServices
Partial Public Class dlgPrintPreviewAward
    Inherits System.Windows.Forms.Form

    '表示タスク
    Private Sub bgWorker4_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' The argument is indexed as a pair: item 0 is the template name and item 1 is the grid
        ' row to print.
        Dim strAwardTemplate As String = e.Argument(0)
        Dim target As DataGridViewRow = e.Argument(1)

        ' Each inner list is one mapping: item 0 is a cell address for Range and item 1 is the
        ' field key saying what to write there. If no template row matches, it stays empty and no
        ' cells are written, so the PDF is the unfilled template.
        Dim value As New List(Of List(Of String))

        'テンプレートの取り出し
        Dim dt As DataTable = CType(cmbAwardTemplate.DataSource, BindingSource).DataSource
        ' The DataTable row positions are taken to line up with listValue, so the matching row
        ' index picks the mapping list directly; the first match wins.
        For i As Integer = 0 To dt.Rows.Count - 1
            If strAwardTemplate = dt.Rows(i).Item("テンプレート") Then
                value = listValue(i)
                Exit For
            End If
        Next


        '種目･記録を取得
        Dim listEvent As New List(Of String)
        Dim listRecord As New List(Of String)
        Dim listMinutes As New List(Of String)
        Dim ListSecond As New List(Of String)
        Dim listMilliSecond As New List(Of String)

        ' Only columns whose Name parses as an integer count as events, and null cells are
        ' skipped. The lists therefore stay parallel and hold only the events this person has, in
        ' column order, and the numbered keys below count within these lists.
        For columns_index = 0 To dgvAwardTarget2.Columns.Count - 1
            If Not IsInteger(dgvAwardTarget2.Columns.Item(columns_index).Name) Then
                Continue For
            End If

            If target.Cells(columns_index).Value Is DBNull.Value Then
                Continue For
            End If

            listEvent.Add(dgvAwardTarget2.Columns.Item(columns_index).HeaderText)

            Dim val As String = target.Cells(columns_index).FormattedValue.ToString()
            ' Values without a colon go through GetViewValue first, because the split below
            ' expects the form minutes:seconds.fraction.
            If Not val.Contains(":") Then
                val = GetViewValue(val)
            End If

            listRecord.Add(val)
            ' Example: "1:23.45" gives minutes "1", then "23.45" splits into seconds "23" and
            ' fraction "45".
            Dim tmp As String() = val.Split(":")

            listMinutes.Add(tmp(0))

            tmp = tmp(1).Split(".")

            ListSecond.Add(tmp(0))
            listMilliSecond.Add(tmp(1))

        Next

        'データセット
        Dim oExcelApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim oXlBooks As Microsoft.Office.Interop.Excel.Workbooks = Nothing
        Dim oXlBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlSheets As Microsoft.Office.Interop.Excel.Sheets = Nothing
        Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim oCells As Object = Nothing
        Dim oCell As Object = Nothing


        Try
            oExcelApp = New Microsoft.Office.Interop.Excel.Application
            oXlBooks = oExcelApp.Workbooks

            ' Workbooks.Add with a file path creates a new unsaved workbook based on that file, so
            ' the .tmp template itself is left unchanged.
            oXlBook = oXlBooks.Add(DATABASE_PATH & "\tmp\" & strAwardTemplate & ".tmp")
            xlSheets = oXlBook.Worksheets
            ' With alerts off, Quit in Finally closes the unsaved workbook without a save prompt.
            oExcelApp.DisplayAlerts = False
            xlWorkSheet = xlSheets(1)

            oCells = xlWorkSheet.Cells

            For Each val As List(Of String) In value
                oCell = oCells.Range(val(0))
                'val(0) は書く場所
                Dim blnSet As Boolean = False

                For columns_index = 0 To dgvAwardTarget2.Columns.Count - 1
                    If Not IsInteger(dgvAwardTarget2.Columns.Item(columns_index).Name) Then
                        Continue For
                    End If

                    ' An event-specific key is a column header followed by a suffix, such as the
                    ' header plus "分". Because the test is Contains, a key matching several
                    ' headers is handled once for each, and the last write wins.
                    If val(1).Contains(dgvAwardTarget2.Columns.Item(columns_index).HeaderText) Then
                        blnSet = True

                        ' Removing the header leaves only the suffix. Only an exact "記録", "分", "秒"
                        ' or "小数" writes a value; any other leftover leaves the cell as is but
                        ' still counts as set.
                        Dim strTemp = val(1).Replace(dgvAwardTarget2.Columns.Item(columns_index).HeaderText, "")

                        '該当する記録を設定テンプレートの種類に合わせて設定。
                        If strTemp = "記録" Then
                            oCell.Value = ""
                            If Not target.Cells(columns_index).Value Is DBNull.Value Then
                                Dim strTime As String = target.Cells(columns_index).FormattedValue.ToString()
                                If Not strTime.Contains(":") Then
                                    strTime = GetViewValue(strTime)
                                End If
                                ' The leading apostrophe makes Excel store the text as typed
                                ' instead of converting it to a time or number, so leading zeros
                                ' and the colon layout survive.
                                oCell.Value = "'" & strTime
                            End If
                        ElseIf strTemp = "分" Then
                            oCell.Value = ""
                            If Not target.Cells(columns_index).Value Is DBNull.Value Then
                                Dim strTime As String = target.Cells(columns_index).FormattedValue.ToString()
                                If Not strTime.Contains(":") Then
                                    strTime = GetViewValue(strTime)
                                End If
                                oCell.Value = "'" & strTime.Split(":")(0)
                            End If
                        ElseIf strTemp = "秒" Then
                            oCell.Value = ""
                            If Not target.Cells(columns_index).Value Is DBNull.Value Then
                                Dim strTime As String = target.Cells(columns_index).FormattedValue.ToString()
                                If Not strTime.Contains(":") Then
                                    strTime = GetViewValue(strTime)
                                End If
                                oCell.Value = "'" & strTime.Split(":")(1).Split(".")(0)
                            End If
                        ElseIf strTemp = "小数" Then
                            oCell.Value = ""
                            If Not target.Cells(columns_index).Value Is DBNull.Value Then
                                ' The fraction is the text after the first dot of the formatted
                                ' value.
                                oCell.Value = "'" & target.Cells(columns_index).FormattedValue.ToString.Split(".")(1)
                            End If
                        End If

                    End If

                Next

                ' When an event-named key matched, the generic keys are skipped. Otherwise a key
                ' like "記録2" means the person's second recorded event: strNo "2" picks index 1 of
                ' the parallel lists. The words are tested in the order shown, so the first one
                ' found decides.
                If blnSet Then
                ElseIf val(1).Contains("種目") Then
                    Dim strNo = val(1).Replace("種目", "")
                    oCell.Value = ""
                    ' A suffix that is not numeric, or a number above the event count, leaves the
                    ' cell blank.
                    If IsInteger(strNo) AndAlso CInt(strNo) <= listEvent.Count Then
                        oCell.Value = listEvent.Item(CInt(strNo) - 1)
                    End If
                ElseIf val(1).Contains("記録") Then
                    Dim strNo = val(1).Replace("記録", "")
                    oCell.Value = ""
                    If IsInteger(strNo) AndAlso CInt(strNo) <= listEvent.Count Then
                        oCell.Value = "'" & listRecord.Item(CInt(strNo) - 1)
                    End If
                ElseIf val(1).Contains("分") Then
                    Dim strNo = val(1).Replace("分", "")
                    oCell.Value = ""
                    If IsInteger(strNo) AndAlso CInt(strNo) <= listEvent.Count Then
                        oCell.Value = "'" & listMinutes.Item(CInt(strNo) - 1)
                    End If
                ElseIf val(1).Contains("秒") Then
                    Dim strNo = val(1).Replace("秒", "")
                    oCell.Value = ""
                    If IsInteger(strNo) AndAlso CInt(strNo) <= listEvent.Count Then
                        oCell.Value = "'" & ListSecond.Item(CInt(strNo) - 1)
                    End If
                ElseIf val(1).Contains("小数") Then
                    Dim strNo = val(1).Replace("小数", "")
                    oCell.Value = ""
                    If IsInteger(strNo) AndAlso CInt(strNo) <= listEvent.Count Then
                        oCell.Value = "'" & listMilliSecond.Item(CInt(strNo) - 1)
                    End If
                Else
                    ' The remaining keys name fixed columns of the row; an unknown key blanks the
                    ' cell.
                    Select Case val(1)
                        Case "順位"
                            oCell.Value = target.Cells("順位").FormattedValue
                        Case "クラス"
                            oCell.Value = target.Cells("クラス").FormattedValue
                        Case "性別"
                            oCell.Value = target.Cells("性別").FormattedValue
                        Case "所属"
                            oCell.Value = target.Cells("所属").FormattedValue
                        Case "氏名"
                            oCell.Value = target.Cells("氏名").FormattedValue
                        Case "年齢"
                            oCell.Value = target.Cells("年齢").FormattedValue
                        Case "日付"
                            oCell.value = ""
                            If Not target.Cells("日付").Value Is DBNull.Value Then
                                oCell.Value = target.Cells("日付").FormattedValue
                            End If
                        Case "年"
                            oCell.value = ""
                            If Not target.Cells("日付").Value Is DBNull.Value Then
                                ' Year, month and day parse the formatted date back with CDate, so
                                ' they depend on the display format being readable in the current
                                ' culture.
                                oCell.Value = CDate(target.Cells("日付").FormattedValue).Year
                            End If
                        Case "月"
                            oCell.value = ""
                            If Not target.Cells("日付").Value Is DBNull.Value Then
                                oCell.Value = CDate(target.Cells("日付").FormattedValue).Month
                            End If
                        Case "日"
                            oCell.value = ""
                            If Not target.Cells("日付").Value Is DBNull.Value Then
                                oCell.Value = CDate(target.Cells("日付").FormattedValue).Day
                            End If
                        Case Else
                            oCell.Value = ""
                    End Select
                End If

                '解放
                Marshal.ReleaseComObject(oCell)
                ' Clearing the variable after release stops Finally from releasing the same cell
                ' again; Finally only handles what an exception left behind.
                oCell = Nothing

            Next

            '解放
            Marshal.ReleaseComObject(oCells)
            oCells = Nothing
            Marshal.ReleaseComObject(xlWorkSheet)
            xlWorkSheet = Nothing

            ' This .tmpp path is the file the completion handler loads. Any old copy is deleted
            ' first because File.Move fails when the destination already exists.
            Dim strPatternFullPath As String = DATABASE_PATH & "\tmp\" & strAwardTemplate & ".tmpp"

            If File.Exists(strPatternFullPath) Then
                File.Delete(strPatternFullPath)
            End If

            ' The arguments are PDF type, output path, standard quality (0), include document
            ' properties, keep print areas, and OpenAfterPublish False so no viewer opens.
            oXlBook.ExportAsFixedFormat(Microsoft.Office.Interop.Excel.XlFixedFormatType.xlTypePDF, DATABASE_PATH & "\tmp\" & strAwardTemplate & ".pdf", 0, True, False, , , False)

            File.Move(DATABASE_PATH & "\tmp\" & strAwardTemplate & ".pdf", strPatternFullPath)

        Catch ex As Exception
            ' DoWork runs on a worker thread, so the message box is passed to the UI thread with
            ' Invoke. The exception is handled here, so RunWorkerCompleted sees no error.
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
        Finally
            'エクセル操作 終了
            If Not oExcelApp Is Nothing Then
                ' Quit closes Excel without saving, since alerts are off and the workbook is never
                ' saved.
                oExcelApp.Quit()
                oExcelApp.DisplayAlerts = True
            End If

            ' Objects are released from the innermost cell out to the application. Each null check
            ' skips objects already released in Try or never created.
            If Not oCell Is Nothing Then
                Marshal.ReleaseComObject(oCell)
            End If

            If Not oCells Is Nothing Then
                Marshal.ReleaseComObject(oCells)
            End If

            If Not xlWorkSheet Is Nothing Then
                Marshal.ReleaseComObject(xlWorkSheet)
            End If

            If Not xlSheets Is Nothing Then
                Marshal.ReleaseComObject(xlSheets)
            End If

            If Not oXlBook Is Nothing Then
                Marshal.ReleaseComObject(oXlBook)
            End If

            If Not oXlBooks Is Nothing Then
                Marshal.ReleaseComObject(oXlBooks)
            End If

            If Not oExcelApp Is Nothing Then
                Marshal.ReleaseComObject(oExcelApp)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends, whether or not it succeeded. The path is rebuilt
    ''' from the combo's current text, so it finds the worker's output only while that text equals
    ''' the template name passed in.
    ''' </summary>
    Private Sub bgWorker4_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        'プレビューの反映を行う。
        pdfPreview.LoadFile(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmpp")

        '参照しやすいよう設定
        pdfPreview.setShowToolbar(False)
        ' FitV fits the page height to the control.
        pdfPreview.setView("FitV")

        '描画を最背面のパネルに移す。
        pnlPreviewWait.SendToBack()
    End Sub

End Class
