' Builds certificate previews from an Excel template workbook in two background steps that share
' the listValue array and files under DATABASE_PATH\tmp. bgWorker2_DoWork copies the chosen
' template sheet into a one-sheet workbook saved as <name>.tmp. It also records each "##key##"
' placeholder cell's address in listValue, at the index of the template's row. bgWorker3_DoWork
' reopens that .tmp, writes values from a grid row into the recorded cells and exports a PDF
' renamed to <name>.tmpp, which bgWorker3_RunWorkerCompleted loads into pdfPreview. The second
' step therefore needs the first to have run for the same template, and each step quits Excel and
' releases its COM references in Finally.
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.ComponentModel

Partial Public Class dlgPrintPreviewAward
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs on the worker thread; e.Argument indexes the template workbook's Worksheets to pick the
    ''' sheet, and e.Result stays Nothing on success but becomes 0 on any exception, which
    ''' bgWorker2_RunWorkerCompleted tests.
    ''' </summary>
    Private Sub bgWorker2_DoWork(sender As Object, e As DoWorkEventArgs)
        ' Every COM object gets its own variable so that Finally can release each one even when an
        ' exception stops the work part-way.
        Dim _application As Excel.Application = Nothing
        Dim _workbooks As Excel.Workbooks = Nothing
        Dim _workbookNew As Excel.Workbook = Nothing
        Dim _workbookSource As Excel.Workbook = Nothing
        Dim _worksheetsSource As Excel.Sheets = Nothing
        Dim _worksheetsNew As Excel.Sheets = Nothing
        Dim _worksheetSource As Excel.Worksheet = Nothing
        Dim _worksheetNew As Excel.Worksheet = Nothing
        Dim _range As Object = Nothing
        Dim _cell As Object = Nothing

        Try
            '------- ブックを開く
            _application = New Excel.Application()  'Excelを起動
            _workbooks = _application.Workbooks
            ' Workbooks.Add with a path creates a new unsaved workbook based on that file, so the
            ' template file itself is not changed; two such copies are made, one to read and one
            ' to trim down and save.
            _workbookNew = _workbooks.Add(DATABASE_PATH + "\" + "テンプレート.xls") 'ファイルを開く
            _workbookSource = _workbooks.Add(DATABASE_PATH + "\" + "テンプレート.xls") 'ファイルを開く
            ' The names are crossed: placeholders are read from a sheet of _workbookNew, while the
            ' sheets trimmed and saved belong to _workbookSource.
            _worksheetsSource = _workbookNew.Worksheets
            _worksheetsNew = _workbookSource.Worksheets
            _worksheetSource = _worksheetsSource(e.Argument)

            '------- Excelの操作、PDFを作る
            'warning表示を消す
            _application.DisplayAlerts = False

            'シートの数だけループ
            Dim _cntSheet As Integer = _worksheetsNew.Count
            ' Walks from the last sheet to the first because deleting a sheet shifts the indexes
            ' of those after it, and a forward loop would skip sheets; DisplayAlerts was turned
            ' off above so Delete does not stop at a confirmation prompt.
            For i As Integer = _cntSheet To 1 Step -1
                _worksheetNew = _worksheetsNew(i)
                'シートが違うならシートを削除する
                If _worksheetNew.Name <> _worksheetSource.Name Then
                    '削除
                    _worksheetNew.Delete()
                Else
                    ' Each entry of arr is a two-item list holding the cell's address and the
                    ' placeholder key.
                    Dim arr As New List(Of List(Of String))
                    _range = _worksheetSource.Cells
                    ' Scans a fixed 100 by 100 area; Exit For leaves only the column loop, so each
                    ' row stops at its first empty cell and placeholders right of a gap, or beyond
                    ' row or column 100, are not found.
                    For j As Integer = 1 To 100
                        For k As Integer = 1 To 100
                            _cell = _range(j, k)
                            If (_cell.Value Is Nothing) Then
                                Exit For
                            End If
                            ' A placeholder must have at least four characters and start and end
                            ' with "##"; "##氏名##" at B3 becomes the entry {"$B$3", "氏名"}, and
                            ' Replace strips every "##", not only the ends.
                            If (_cell.Value.ToString.Length >= "####".Length) Then
                                If (_cell.Value.ToString.Substring(0, 2) = "##" _
                                    AndAlso _cell.Value.ToString.Substring(_cell.Value.ToString.Length - 2) = "##") Then
                                    arr.Add(New List(Of String)(New String() {_cell.Address.ToString, _cell.Value.ToString.Replace("##", "")}))
                                End If
                            End If

                            ' Each cell wrapper is released right after it is read, so up to
                            ' 10,000 of them do not build up before Finally.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(_cell)
                            _cell = Nothing
                        Next
                    Next
                    ' The template list is the combo box's DataSource's own DataSource, used as a
                    ' DataTable; its row n pairs with slot n of listValue.
                    Dim dt As DataTable = cmbAwardTemplate.DataSource.DataSource

                    ' Stores the placeholders under the first row whose テンプレート column equals the
                    ' sheet name; with no match, listValue is left as it was.
                    For n As Integer = 0 To dt.Rows.Count - 1
                        If (dt.Rows(n)("テンプレート") = _worksheetSource.Name) Then
                            listValue(n) = arr
                            Exit For
                        End If
                    Next
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(_range)
                    _range = Nothing
                End If
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetNew)
                _worksheetNew = Nothing
            Next
            System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetsNew)
            _worksheetsNew = Nothing


            ' Only the matching sheet remains, so the .tmp holds one sheet, and its file name is
            ' the sheet name that bgWorker3_DoWork builds its path from.
            _workbookSource.SaveAs(DATABASE_PATH + "\" + "tmp\" + _worksheetSource.Name + ".tmp")

            System.Runtime.InteropServices.Marshal.ReleaseComObject(_workbookSource)
            _workbookSource = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetSource)
            _worksheetSource = Nothing
        Catch ex As Exception
            ' Any non-Nothing Result marks failure for the completion handler; Invoke shows the
            ' message box on the form's UI thread since this code runs on the worker thread.
            e.Result = 0
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
        Finally
            ' Quit closes Excel; the checks below release only the references not already released
            ' and set to Nothing in the Try.
            If _application IsNot Nothing Then
                _application.Quit()
                'warning表示をもとにもどす
                _application.DisplayAlerts = True
            End If
            If (Not _cell Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_cell)
            End If
            If (Not _range Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_range)
            End If
            If (Not _worksheetSource Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetSource)
            End If
            If (Not _worksheetNew Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetNew)
            End If
            If (Not _worksheetsSource Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetsSource)
            End If
            If (Not _worksheetsNew Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetsNew)
            End If
            If (Not _workbookNew Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_workbookNew)
            End If
            If (Not _workbookSource Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_workbookSource)
            End If
            If (Not _workbooks Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_workbooks)
            End If
            If (Not _application Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_application)
            End If
        End Try
    End Sub

    Private Sub bgWorker2_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        ' A set Result means preparation failed, so the preview label is brought forward and the
        ' method returns before the print button is enabled.
        If (Not e.Result Is Nothing) Then
            lblPreview.BringToFront()
            Return
        End If

        ' Clearing CurrentCell and setting it back to the same cell raises the grid's current-cell
        ' change events again, so code reacting to the selection reruns now that the template data
        ' is ready; award types 1 to 4 each have their own grid, and any other value or a grid
        ' with no current cell skips this.
        If (cmbAwardType.SelectedValue = 1 AndAlso Not Me.dgvAwardTarget1.CurrentCell Is Nothing) Then
            Dim _currentCell As DataGridViewCell = Me.dgvAwardTarget1.CurrentCell
            Me.dgvAwardTarget1.CurrentCell = Nothing
            Me.dgvAwardTarget1.CurrentCell = _currentCell
        ElseIf (cmbAwardType.SelectedValue = 2 AndAlso Not Me.dgvAwardTarget2.CurrentCell Is Nothing) Then
            Dim _currentCell As DataGridViewCell = Me.dgvAwardTarget2.CurrentCell
            Me.dgvAwardTarget2.CurrentCell = Nothing
            Me.dgvAwardTarget2.CurrentCell = _currentCell
        ElseIf (cmbAwardType.SelectedValue = 3 AndAlso Not Me.dgvAwardTarget3.CurrentCell Is Nothing) Then
            Dim _currentCell As DataGridViewCell = Me.dgvAwardTarget3.CurrentCell
            Me.dgvAwardTarget3.CurrentCell = Nothing
            Me.dgvAwardTarget3.CurrentCell = _currentCell
        ElseIf (cmbAwardType.SelectedValue = 4 AndAlso Not Me.dgvAwardTarget4.CurrentCell Is Nothing) Then
            Dim _currentCell As DataGridViewCell = Me.dgvAwardTarget4.CurrentCell
            Me.dgvAwardTarget4.CurrentCell = Nothing
            Me.dgvAwardTarget4.CurrentCell = _currentCell
        End If
        ' Reached only when preparation succeeded.
        btnPrint.Enabled = True
    End Sub

    ''' <summary>
    ''' e.Argument is a two-item array: the template name, which is also the .tmp file name, and the
    ''' grid row whose values fill the certificate.
    ''' </summary>
    Private Sub bgWorker3_DoWork(sender As Object, e As DoWorkEventArgs)
        Dim _lpath As String = e.Argument(0)
        Dim _row As DataGridViewRow = e.Argument(1)
        Dim _list As New List(Of List(Of String))

        '--- Template Value
        Dim _templateList As DataTable = cmbAwardTemplate.DataSource.DataSource
        ' With no matching template row, _list stays empty and the PDF shows the template with its
        ' placeholders untouched.
        For i As Integer = 0 To _templateList.Rows.Count - 1
            If (_lpath = _templateList.Rows(i)("テンプレート")) Then
                _list = listValue(i)
                Exit For
            End If
        Next

        Dim strMinutes As String = ""
        Dim strSeconds As String = ""
        Dim strFraction As String = ""

        ' A record such as "1:05.32" splits into strMinutes "1", strSeconds "05" and strFraction "32". A value
        ' lacking ":" or a "." after it throws here, outside the Try.
        If _row.Cells("記録").FormattedValue <> "" Then
            Dim strRecord As String = _row.Cells("記録").FormattedValue.ToString
            If Not strRecord.Contains(":") Then
                strRecord = GetViewValue(strRecord)
            End If
            Dim arr() As String = strRecord.Split(":")
            strMinutes = arr(0)
            arr = arr(1).Split(".")
            strSeconds = arr(0)
            strFraction = arr(1)
        End If


        Dim _application As Excel.Application = Nothing
        Dim _workbooks As Excel.Workbooks = Nothing
        Dim _workbookNew As Excel.Workbook = Nothing
        Dim _worksheetsNew As Excel.Sheets = Nothing
        Dim _worksheetNew As Excel.Worksheet = Nothing
        Dim _range As Object = Nothing
        Dim _cell As Object = Nothing

        Try
            '------- ブックを開く
            _application = New Excel.Application()  'Excelを起動
            _workbooks = _application.Workbooks
            ' Opens a new workbook based on the one-sheet .tmp that bgWorker2_DoWork saved for
            ' this template.
            _workbookNew = _workbooks.Add(DATABASE_PATH + "\" + "tmp\" + _lpath + ".tmp") 'ファイルを開く
            _worksheetsNew = _workbookNew.Worksheets

            '------- Excelの操作、テンプレートに入力
            'warning表示を消す
            _application.DisplayAlerts = False

            ' Sheet 1 is the template sheet, the only one left in the .tmp.
            _worksheetNew = _worksheetsNew(1)
            _range = _worksheetNew.Cells
            ' The key of each entry picks which column of the grid row is written into the entry's
            ' address.
            For Each _templateItem As List(Of String) In _list
                _cell = _range.Range(_templateItem(0))
                Select Case _templateItem(1)
                    Case "種目"
                        _cell.Value = _row.Cells("種目").FormattedValue
                    Case "順位"
                        _cell.Value = _row.Cells("順位").FormattedValue
                    Case "記録"
                        ' The leading apostrophe makes Excel store the value as text, so a seconds
                        ' value of "05" keeps its zero instead of becoming 5.
                        _cell.Value = "'" & _row.Cells("記録").FormattedValue
                    Case "分"
                        _cell.Value = "'" & strMinutes
                    Case "秒"
                        _cell.Value = "'" & strSeconds
                    Case "小数"
                        _cell.Value = "'" & strFraction
                    Case "クラス"
                        _cell.Value = _row.Cells("クラス1").FormattedValue
                    Case "性別"
                        _cell.Value = _row.Cells("性別1").FormattedValue
                    Case "所属"
                        _cell.Value = _row.Cells("所属").FormattedValue
                    Case "氏名"
                        _cell.Value = _row.Cells("氏名").FormattedValue
                    Case "年齢"
                        _cell.Value = _row.Cells("年齢").FormattedValue
                    Case "日付"
                        _cell.Value = _row.Cells("日付").FormattedValue
                    Case "年"
                        ' 年, 月 and 日 parse the formatted 日付 text with CDate; text it cannot read
                        ' as a date throws and ends the fill, falling to Catch.
                        _cell.Value = CDate(_row.Cells("日付").FormattedValue).Year
                    Case "月"
                        _cell.Value = CDate(_row.Cells("日付").FormattedValue).Month
                    Case "日"
                        _cell.Value = CDate(_row.Cells("日付").FormattedValue).Day
                    Case Else
                        ' Keys without a matching column blank the cell, so an unknown placeholder
                        ' prints empty rather than showing its own text.
                        _cell.Value = ""
                End Select
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_cell)
                _cell = Nothing
            Next
            '---

            System.Runtime.InteropServices.Marshal.ReleaseComObject(_range)
            _range = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetNew)
            _worksheetNew = Nothing

            ' File.Move throws when the destination exists, so any earlier .tmpp for this template
            ' is deleted first.
            Dim lpathtmpp As String = DATABASE_PATH + "\" + "tmp\" + _lpath + ".tmpp"
            If File.Exists(lpathtmpp) Then
                File.Delete(lpathtmpp)
            End If

            ' Exports the workbook as a PDF with quality 0 (standard), document properties
            ' included, print areas respected and no viewer opened afterwards.
            _workbookNew.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, _
                DATABASE_PATH + "\" + "tmp\" + _lpath + ".pdf", 0, True, _
                False, , , False)

            ' The PDF takes the .tmpp name that bgWorker3_RunWorkerCompleted loads.
            File.Move(DATABASE_PATH + "\" + "tmp\" + _lpath + ".pdf", lpathtmpp)

        Catch ex As Exception
            ' Errors are only shown on the UI thread; unlike bgWorker2_DoWork, e.Result is not set
            ' here.
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
        Finally
            If _application IsNot Nothing Then
                _application.Quit()
                'warning表示をもとにもどす
                _application.DisplayAlerts = True
            End If
            If (Not _cell Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_cell)
            End If
            If (Not _range Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_range)
            End If
            If (Not _worksheetNew Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetNew)
            End If
            If (Not _worksheetsNew Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_worksheetsNew)
            End If
            If (Not _workbookNew Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_workbookNew)
            End If
            If (Not _workbooks Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_workbooks)
            End If
            If (Not _application Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_application)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the file name from the combo box's current text, so it points at the file just
    ''' written only while that text equals the template name passed to bgWorker3_DoWork; sending
    ''' pnlPreviewWait back reveals the preview behind it.
    ''' </summary>
    Private Sub bgWorker3_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        pdfPreview.LoadFile(DATABASE_PATH + "\" + "tmp\" + Me.cmbAwardTemplate.Text + ".tmpp")
        pdfPreview.setShowToolbar(False)
        pdfPreview.setView("FitV")
        pnlPreviewWait.SendToBack()
    End Sub
End Class
