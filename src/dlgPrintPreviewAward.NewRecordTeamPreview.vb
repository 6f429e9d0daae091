' Two background-worker pairs build award previews. Each DoWork copies an Excel template, fills
' its first sheet from one grid row, exports it as PDF and renames the PDF to a ".tmpp" file,
' which the matching RunWorkerCompleted handler loads into the preview control. The cell map comes
' from listValue at the index of the template's row in the template combo's bound DataTable, and
' each entry pairs a cell address with a field key. The first pair fills individual-award fields,
' splitting the record into parts; the second fills team fields plus a team-type name. Four
' SetFilter methods narrow the award grids, and the fourth first re-ranks team rows by the chosen
' score column.
Option Strict Off

Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class dlgPrintPreviewAward
    Inherits System.Windows.Forms.Form

    Private Sub bgWorker5_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' With Option Strict Off, e.Argument is read late-bound as an array: item 0 is the
        ' template name and item 1 is the grid row to print.
        Dim strDestination As String = e.Argument(0)
        Dim dr As DataGridViewRow = e.Argument(1)
        ' If no template row matches, the list stays empty, so no cells are written but a PDF of
        ' the bare template is still exported.
        Dim xls3XAxisValue As New List(Of List(Of String))

        Dim dt As DataTable = DirectCast(cmbAwardTemplate.DataSource, BindingSource).DataSource
        For index As Integer = 0 To dt.Rows.Count - 1
            If strDestination = dt.Rows(index).Item("テンプレート") Then
                ' listValue is indexed in step with the DataTable rows, so both must keep the same
                ' order.
                xls3XAxisValue = listValue(index)
                Exit For
            End If
        Next

        Dim strM As String = ""
        Dim strS As String = ""
        Dim strMS As String = ""
        ' A record such as "1:05.32" splits into minutes "1", seconds "05" and fraction "32"; a
        ' value without ":" is first converted by GetViewValue.
        If dr.Cells("記録").FormattedValue <> "" Then
            Dim strKiroku As String = dr.Cells("記録").FormattedValue.ToString()
            If strKiroku.Contains(":") = False Then
                strKiroku = GetViewValue(strKiroku)
            End If
            Dim ary As String()
            ' If the value lacks ":" or "." after conversion, the indexing below throws; since
            ' this runs before the Try, that exception leaves DoWork instead of reaching the
            ' message box.
            ary = strKiroku.Split(":")
            strM = ary(0)
            ary = ary(1).Split(".")
            strS = ary(0)
            strMS = ary(1)
        End If

        Dim oExcel As Excel.Application = Nothing
        Dim oBooks As Excel.Workbooks = Nothing
        Dim oBook As Excel.Workbook = Nothing
        Dim oSheets As Excel.Sheets = Nothing
        Dim oSheet As Excel.Worksheet = Nothing
        Dim oCells As Object = Nothing
        Dim oCell As Object = Nothing

        Try
            oExcel = New Excel.Application
            oBooks = oExcel.Workbooks
            ' Workbooks.Add with a file path opens a new unsaved workbook based on that file, so
            ' the ".tmp" template itself is not changed.
            oBook = oBooks.Add(DATABASE_PATH & "\tmp\" & strDestination & ".tmp")
            oSheets = oBook.Worksheets
            oExcel.DisplayAlerts = False ''「ファイルを上書きしますか」の問合せを中止し、強制的に上書き許可

            oSheet = CType(oSheets.Item(1), Excel.Worksheet)
            oCells = oSheet.Cells

            For Each xls3X As List(Of String) In xls3XAxisValue
                ' Item 0 of each map entry is a cell address and item 1 is the field key chosen
                ' below.
                oCell = oCells.Range(xls3X(0))

                Select Case xls3X(1)
                    Case "種目"
                        oCell.Value = dr.Cells("種目").FormattedValue
                    Case "順位"
                        oCell.Value = dr.Cells("順位").FormattedValue
                    Case "記録"
                        ' The leading apostrophe makes Excel store the text as entered, so "05"
                        ' keeps its zero and is not turned into a number or time.
                        oCell.Value = "'" & dr.Cells("記録").FormattedValue
                    Case "分"
                        oCell.Value = "'" & strM
                    Case "秒"
                        oCell.Value = "'" & strS
                    Case "小数"
                        oCell.Value = "'" & strMS
                    Case "クラス"
                        oCell.Value = dr.Cells("クラス").FormattedValue
                    Case "性別"
                        oCell.Value = dr.Cells("性別").FormattedValue
                    Case "所属"
                        oCell.Value = dr.Cells("所属").FormattedValue
                    Case "氏名"
                        oCell.Value = dr.Cells("氏名").FormattedValue
                    Case "年齢"
                        oCell.Value = dr.Cells("年齢").FormattedValue
                    Case "日付"
                        oCell.Value = dr.Cells("日付").FormattedValue
                    Case "年"
                        ' CDate parses the displayed date; a blank or unparsable date throws here
                        ' and is reported by the Catch.
                        oCell.Value = CDate(dr.Cells("日付").FormattedValue).Year
                    Case "月"
                        oCell.Value = CDate(dr.Cells("日付").FormattedValue).Month
                    Case "日"
                        oCell.Value = CDate(dr.Cells("日付").FormattedValue).Day
                    Case Else
                        ' Keys not listed here blank their cell rather than leaving the template
                        ' text.
                        oCell.Value = ""
                End Select
                ' Each cell's COM reference is released on every pass, and the variable is cleared
                ' so the Finally does not release it a second time.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oCell)
                oCell = Nothing
            Next

            System.Runtime.InteropServices.Marshal.ReleaseComObject(oCells)
            oCells = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
            oSheet = Nothing

            'EXCEL->PDF（同レイアウトで）
            Dim strPDF_Path_P As String = DATABASE_PATH & "\tmp\" & strDestination & ".tmpp"
            ' File.Move throws if the target exists, so an earlier preview is deleted first.
            If IO.File.Exists(strPDF_Path_P) Then
                IO.File.Delete(strPDF_Path_P)
            End If
            ' The arguments are standard quality, document properties included, print areas
            ' respected, and no opening of the PDF after publishing.
            oBook.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, _
                        DATABASE_PATH & "\tmp\" & strDestination & ".pdf", 0, _
                        True, False, Type.Missing, Type.Missing, False, Type.Missing)
            ' The rename gives the ".tmpp" name that RunWorkerCompleted loads.
            IO.File.Move(DATABASE_PATH & "\tmp\" & strDestination & ".pdf", strPDF_Path_P)

        Catch ex As Exception
            ' DoWork runs off the UI thread, so the message box is shown through Invoke on the
            ' form's thread.
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)))
        Finally
            If oExcel IsNot Nothing Then
                oExcel.Quit() '終了
                oExcel.DisplayAlerts = True ''問合せを有効化
            End If
            ' References are released from child to parent, ending with the application.
            If oCell IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oCell)
            If oCells IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oCells)
            If oSheet IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
            If oSheets IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheets)
            If oBook IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oBook)
            If oBooks IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oBooks)
            If oExcel IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oExcel)
        End Try
    End Sub

    Private Sub bgWorker5_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' The file name is built from the combo's current text, so it matches the worker's output
        ' only while that text equals the template name passed to DoWork.
        pdfPreview.LoadFile(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmpp")
        pdfPreview.setShowToolbar(False)
        pdfPreview.setView("FitV")

        ' Sending the wait panel back uncovers the loaded preview.
        pnlPreviewWait.SendToBack()
    End Sub

    ''' <summary>
    ''' This follows the same flow as bgWorker5_DoWork, but argument 2 is the team-type name written
    ''' to "チーム種別" cells, and no record is split.
    ''' </summary>
    Private Sub bgWorker6_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim strDestination As String = e.Argument(0)
        Dim dr As DataGridViewRow = e.Argument(1)
        Dim strKeyName As String = e.Argument(2)
        Dim xls3XAxisValue As New List(Of List(Of String))

        Dim dt As DataTable = DirectCast(cmbAwardTemplate.DataSource, BindingSource).DataSource
        For index As Integer = 0 To dt.Rows.Count - 1
            If strDestination = dt.Rows(index).Item("テンプレート") Then
                xls3XAxisValue = listValue(index)
                Exit For
            End If
        Next

        Dim oExcel As Excel.Application = Nothing
        Dim oBooks As Excel.Workbooks = Nothing
        Dim oBook As Excel.Workbook = Nothing
        Dim oSheets As Excel.Sheets = Nothing
        Dim oSheet As Excel.Worksheet = Nothing
        Dim oCells As Object = Nothing
        Dim oCell As Object = Nothing

        Try
            oExcel = New Excel.Application
            oBooks = oExcel.Workbooks
            oBook = oBooks.Add(DATABASE_PATH & "\tmp\" & strDestination & ".tmp")
            oSheets = oBook.Worksheets
            oExcel.DisplayAlerts = False ''「ファイルを上書きしますか」の問合せを中止し、強制的に上書き許可

            oSheet = CType(oSheets.Item(1), Excel.Worksheet)
            oCells = oSheet.Cells

            For Each xls3X As List(Of String) In xls3XAxisValue
                oCell = oCells.Range(xls3X(0))

                Select Case xls3X(1)
                    Case "チーム種別"
                        oCell.Value = strKeyName
                    Case "順位"
                        oCell.Value = dr.Cells("順位").FormattedValue
                    Case "所属"
                        oCell.Value = dr.Cells("所属").FormattedValue
                    Case "日付"
                        oCell.Value = dr.Cells("日付").FormattedValue
                    Case "年"
                        oCell.Value = CDate(dr.Cells("日付").FormattedValue).Year
                    Case "月"
                        oCell.Value = CDate(dr.Cells("日付").FormattedValue).Month
                    Case "日"
                        oCell.Value = CDate(dr.Cells("日付").FormattedValue).Day
                    Case Else
                        oCell.Value = ""
                End Select
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oCell)
                oCell = Nothing
            Next

            System.Runtime.InteropServices.Marshal.ReleaseComObject(oCells)
            oCells = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
            oSheet = Nothing

            'EXCEL->PDF（同レイアウトで）
            Dim strPDF_Path_P As String = DATABASE_PATH & "\tmp\" & strDestination & ".tmpp"
            If IO.File.Exists(strPDF_Path_P) Then
                IO.File.Delete(strPDF_Path_P)
            End If
            oBook.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, _
                        DATABASE_PATH & "\tmp\" & strDestination & ".pdf", 0, _
                        True, False, Type.Missing, Type.Missing, False, Type.Missing)
            IO.File.Move(DATABASE_PATH & "\tmp\" & strDestination & ".pdf", strPDF_Path_P)

        Catch ex As Exception
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)))
        Finally
            If oExcel IsNot Nothing Then
                oExcel.Quit() '終了
                oExcel.DisplayAlerts = True ''問合せを有効化
            End If
            If oCell IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oCell)
            If oCells IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oCells)
            If oSheet IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
            If oSheets IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheets)
            If oBook IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oBook)
            If oBooks IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oBooks)
            If oExcel IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oExcel)
        End Try
    End Sub

    Private Sub bgWorker6_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        pdfPreview.LoadFile(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmpp")
        pdfPreview.setShowToolbar(False)
        pdfPreview.setView("FitV")

        pnlPreviewWait.SendToBack()
    End Sub

    Private Sub SetFilter1()
        ' Before heats are made the program list is empty and no program is chosen.
        If cmbAwardStyle1.DataSource Is Nothing OrElse cmbAwardStyle1.SelectedValue Is Nothing Then
            Exit Sub
        End If

        Dim bs As BindingSource = dgvAwardTarget1.DataSource
        ' For program 12 and rank limit 3 the filter reads "プログラムNO = 12 AND 順位 <= 3"; the values
        ' are joined unquoted, so they compare as numbers.
        bs.Filter = "プログラムNO = " & cmbAwardStyle1.SelectedValue & " AND 順位 <= " & udAwardRank1.Value
    End Sub

    Private Sub SetFilter2()
        If cmbAwardGroup2.DataSource Is Nothing Then
            Exit Sub
        End If

        Dim bs As BindingSource = dgvAwardTarget2.DataSource
        ' Only rows whose 所属ID equals the selected club's ID stay visible, e.g. "所属ID = 7".
        bs.Filter = "所属ID = " & cmbAwardGroup2.SelectedValue
    End Sub

    Private Sub SetFilter3()
        If dgvAwardTarget3.DataSource Is Nothing Then
            Exit Sub
        End If

        Dim bs As BindingSource = dgvAwardTarget3.DataSource
        ' Shows rows ranked within the spinner's limit, e.g. "順位 <= 5".
        bs.Filter = "順位 <= " & udAwardRank3.Value
    End Sub

    Private Sub SetFilter4()
        If cmbAwardTeam4.DataSource Is Nothing Then
            Exit Sub
        End If

        Dim bs As BindingSource = dgvAwardTarget4.DataSource

        ' UpdateFlag is held False while ranks are written and set True again once they are done.
        UpdateFlag = False

        'フィルターをクリア
        bs.Filter = ""

        '一旦ソート
        bs.Sort = cmbAwardTeam4.Text & " DESC"

        Dim dt As DataTable = bs.DataSource

        ' With -1 as the starting values, the first row keeps rank 1 for any score of 0 or more.
        Dim oldpoint As Integer = -1    '記録
        Dim oldrank As Integer = -1     '順位

        ' The loop counts table rows but reads grid rows by index, which follow the sorted,
        ' unfiltered view, so both counts must agree.
        For index As Integer = 0 To dt.Rows.Count - 1
            ' Each team's DataRow is the grid row's own (a club with no entry has no 所属ID here).
            ' Writing 順位 does not reorder rows, because the sort is on the score column.
            Dim drs As DataRow() = {CType(dgvAwardTarget4.Rows(index).DataBoundItem, DataRowView).Row}
            ' The rank starts as the row's position in the sorted order, then ties override it.
            drs(0)("順位") = (index + 1).ToString
            ' A club with no points in this total counts as 0, as the team view shows it.
            Dim point As Integer = If(IsDBNull(drs(0)(cmbAwardTeam4.Text)), 0, drs(0)(cmbAwardTeam4.Text))

            ''記録が前回と同じだったら、順位も前回と同じにする。
            If oldpoint = point Then
                ' Scores 50, 50, 40 give ranks 1, 1, 3: the second row copies the first row's
                ' rank, and the third keeps its position.
                drs(0)("順位") = oldrank
            End If
            oldpoint = point
            oldrank = drs(0)("順位")

        Next

        UpdateFlag = True

        ' Applied after ranking, so the limit uses the new ranks; a limit of 3 keeps every team
        ' tied within the top three.
        bs.Filter = "順位 <= " & udAwardRank4.Value
    End Sub
End Class
