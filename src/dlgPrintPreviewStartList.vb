' Shows a print preview of a start list on top of the main form, and lets the user choose which
' list columns print and up to two substitute entrants. Load copies the main form's bounds, fills
' the column grid from StartListColumnName, builds substitute candidates from the qualifying query
' and frmPrint's race grid, and preselects two of them. The grid, the header checkbox, the combos
' and the page spinner write into shared state (StartListColumnVisible, intSubstitute1,
' intSubstitute2, CurrentPage) and then invalidate the preview so pdDocument renders again.
' UpdateFlag holds back those redraws until Load finishes and while all rows are toggled at once,
' and moving this dialog also moves the main form.
Option Explicit On
Option Infer Off
Imports System.Windows.Forms

Public Class dlgPrintPreviewStartList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Excelの列幅
    ''' </summary>
    Private Const EXCEL_COLUMN_WIDTH As Single = 1.5
    ''' <summary>
    ''' Excelの列数
    ''' </summary>
    Private Const EXCEL_COLUMN_COUNT As Integer = 38
    ''' <summary>
    ''' Excelの行高さ
    ''' </summary>
    Private Const EXCEL_ROW_HEIGHT As Single = 15.5
    ''' <summary>
    ''' Excelの行数
    ''' </summary>
    Private Const EXCEL_ROW_COUNT As Integer = 48

    ''' <summary>
    ''' システムコマンド通知
    ''' </summary>
    Private Const WM_SYSCOMMAND As Integer = &H112
    ''' <summary>
    ''' 移動
    ''' </summary>
    Private Const SC_MOVE As Integer = &HF010

    ''' <summary>
    ''' ウィンドウ移動可否フラグ
    ''' </summary>
    Private MoveFlag As Boolean = False
    ''' <summary>
    ''' カレントセル変更可否フラグ
    ''' </summary>
    Private UpdateFlag As Boolean = False
    ''' <summary>
    ''' メインフォーム
    ''' </summary>
    Dim _frm As frmMain

    ''' <summary>
    ''' ウィンドウメッセージを処理する（オーバーライド）
    ''' </summary>
    ''' <param name="m">ウィンドウメッセージ</param>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' While moving is disallowed, a system Move command is swallowed. The low four bits of
        ' WParam are masked off before comparing with SC_MOVE, so every variant of the Move
        ' command matches.
        If Not MoveFlag Then
            'ウィンドウ移動不可の場合
            If m.Msg = WM_SYSCOMMAND AndAlso (m.WParam.ToInt32() And &HFFF0) = SC_MOVE Then
                'タイトルバーでのマウス操作を無視する
                m.Result = IntPtr.Zero
                Return '基本クラスの処理に渡さない
            End If
        End If

        '他のメッセージは処理をそのまま基本クラスに渡す
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="frm">メインフォーム</param>
    Sub New(ByVal frm As frmMain)
        ' この呼び出しは、 Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _frm = frm
    End Sub

    ''' <summary>
    ''' フォームロード時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント</param>
    Private Sub dlgPrintPreviewStartList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '起動位置の取得・設定
        Top = _frm.Top
        Left = _frm.Left
        Height = _frm.Height
        Width = _frm.Width

        ' Dragging is allowed only when the main form is in its Normal state; over a maximized
        ' main form the dialog stays pinned in place.
        MoveFlag = (_frm.WindowState = FormWindowState.Normal)

        '表示列初期化
        For i As Integer = 0 To StartListColumnVisible.Length - 1
            ' All columns start out visible, which matches the C value of True that each grid row
            ' gets below.
            StartListColumnVisible(i) = True
        Next i

        Dim table As DataTable = Nothing
        Dim newRow As DataRow = Nothing

        '列のテーブル設定
        table = New DataTable
        ' One row per entry of StartListColumnName, in the same order, so a grid row index is also
        ' an index into StartListColumnVisible; CellValueChanged depends on this.
        table.Columns.Add("列", GetType(String))
        table.Columns.Add("C", GetType(Boolean))

        '項目追加
        For Each colName As String In StartListColumnName
            newRow = table.NewRow
            newRow("列") = colName
            newRow("C") = True
            table.Rows.Add(newRow)
        Next

        'データソース設定
        dgvStartList.DataSource = table

        '列設定
        SetDataGridViewColumnStartList()

        'チェックボックス
        Dim chk As CheckBox = dgvStartList.SetHeaderCheckBox("C")
        ' The header checkbox toggles column C on every row at once, through
        ' dgvStartListCheckBox_CheckedChanged.
        AddHandler chk.CheckedChanged, AddressOf dgvStartListCheckBox_CheckedChanged

        '補欠
        Dim dt As DataTable = GetTableFromSQL(GetSQL_Qualifying(frmPrint.dgvProgramEvent.CurrentRow.Cells("プログラムNO").Value))
        ' Builds a comma list of the 競技ID values returned by the qualifying query for the program
        ' currently selected on frmPrint.
        Dim strEvent As String = ""
        For Each row As DataRow In dt.Rows
            If strEvent <> "" Then strEvent &= ", "
            strEvent &= row("競技ID")
        Next
        ' When the query returns nothing, -1 keeps the IN list below non-empty so the Select
        ' expression still parses.
        If strEvent = "" Then strEvent = "-1"

        ' The cast requires that the race grid is bound through a BindingSource wrapping a
        ' DataTable.
        table = CType(frmPrint.dgvProgramRace.DataSource, BindingSource).DataSource
        Dim rows() As DataRow = table.Select("競技ID IN (" & strEvent & ")", "プログラムNO, 競技ID, 順位, 選手ID")
        If rows.Length > 0 Then

            ' The candidates are copied into a table of their own so a blank row can be added
            ' without touching the race table.
            Dim dtSub As DataTable = rows.CopyToDataTable

            newRow = dtSub.NewRow
            newRow("記録ID") = -1
            ' The inserted row has 記録ID -1 and every other field null. It appears at the top as a
            ' blank choice, and choosing it sets the substitute value to -1.
            dtSub.Rows.InsertAt(newRow, 0)

            Dim bindSource As BindingSource

            bindSource = New BindingSource
            bindSource.DataSource = dtSub
            cmbSubstitute1.ValueMember = "記録ID"
            cmbSubstitute1.DisplayMember = "氏名"
            cmbSubstitute1.DataSource = bindSource

            bindSource = New BindingSource
            ' The second combo gets its own copy of the table, so its filter and current row stay
            ' independent of the first combo's.
            bindSource.DataSource = dtSub.Copy
            cmbSubstitute2.ValueMember = "記録ID"
            cmbSubstitute2.DisplayMember = "氏名"
            cmbSubstitute2.DataSource = bindSource

            ' Checking the box raises chkSubstitute_CheckedChanged, which filters both combos.
            ' UpdateFlag is still False, so that handler causes no redraw.
            chkSubstitute.Checked = True

            If dt.Rows.Count = 1 OrElse chkSubstitute.Checked Then

                'レーン等でフィルター
                Dim dgv As DataGridView = frmPrint.dgvProgramRace
                ' Rounds the current row down to the first lane of its heat. For example, with 8
                ' lanes and current row 13: 13 - (13 Mod 8) = 8, so rows 8 to 15 are scanned.
                Dim i As Integer = dgv.CurrentRow.Index - (dgv.CurrentRow.Index Mod intLaneCount)

                strEvent = ""
                Dim intRank As Integer = -1
                For index As Integer = i To i + intLaneCount - 1
                    If Not dgv.Rows(index).Cells("選手ID").Value Is DBNull.Value Then
                        Dim dr() As DataRow = dtSub.Select("選手ID = " & dgv.Rows(index).Cells("選手ID").Value)
                        ' intRank ends up as the largest 順位 among the entrants already in this
                        ' heat, and stays -1 if none of them is found in dtSub.
                        If dr.Length > 0 AndAlso dr(0)("順位") > intRank Then intRank = dr(0)("順位")
                        If strEvent <> "" Then strEvent &= ", "
                        strEvent &= dgv.Rows(index).Cells("選手ID").Value
                    End If
                Next
                Dim filter As String = GetFilterString()
                If strEvent <> "" Then strEvent = ", " & strEvent
                ' The leading NULL keeps the NOT IN list valid when the heat is empty. For
                ' example, entrants 12 and 15 give "NOT IN (NULL, 12, 15)". The box was checked
                ' above, so GetFilterString returns at least TRUE and the AND always has a left
                ' operand.
                rows = dtSub.Select(filter & " AND 選手ID NOT IN (NULL" & strEvent & ") AND 順位 >= " & intRank, "競技ID, 順位, 選手ID")
                ' After sorting by 競技ID, 順位 and 選手ID, the first two remaining candidates become
                ' the default picks.
                If rows.Length > 0 Then cmbSubstitute1.SelectedValue = rows(0)("記録ID")
                If rows.Length > 1 Then cmbSubstitute2.SelectedValue = rows(1)("記録ID")
            End If
        End If

        'プレビュー用ドキュメント設定
        ' Mono's preview control keeps the print controller an earlier preview left on pdDocument (see dlgPrintPreview.vb)
        pdDocument.PrintController = New Printing.StandardPrintController
        ' The document must be attached before InvalidatePreview, which lays the pages out again
        ' from pdDocument.
        ppcPreview.Document = pdDocument
        '拡大率を自動設定
        ppcPreview.AutoZoom = True
        'プレビュー押下状態
        ppcPreview.Tag = True
        'プレビューページ設定
        CurrentPage = 1
        '最小ページ設定
        udPage.Minimum = 1
        '開始ページ設定
        udPage.Value = CurrentPage

        'プレビュー更新
        ppcPreview.InvalidatePreview()

        '初期表示完了
        UpdateFlag = True

    End Sub

    ''' <summary>
    ''' ウィンドウ移動イベント
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub dlgPrintPreview_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' Move can be raised before _frm or the preview document has been assigned, and nothing is
        ' synchronised until then.
        If _frm Is Nothing OrElse ppcPreview.Document Is Nothing Then
            Return
        End If
        ' When the main form is Normal, it follows this dialog. Otherwise the dialog is snapped
        ' back onto the main form's bounds, which stops it from being moved off the maximized main
        ' form.
        If Me.Visible AndAlso
            _frm.WindowState = FormWindowState.Normal Then
            'フォームが通常時
            'メインフォームに位置サイズを設定
            _frm.Top = Me.Top
            _frm.Left = Me.Left
            _frm.Height = Me.Height
            _frm.Width = Me.Width
        Else
            '通常時以外（最大化、最小化）の場合（隠れているのにVisibleがTrueの場合を除く）
            'Visibleがfalseの場合もWindowStateがNormalだと位置が-32000なためには上記で抜けないと困る）
            Me.Top = _frm.Top
            Me.Left = _frm.Left
            Me.Height = _frm.Height
            Me.Width = _frm.Width
        End If
    End Sub

    ''' <summary>
    ''' フォームクローズ
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub dlgPrintPreview_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The form is disposed as soon as it has closed.
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' ページ番号入力中にEnter
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub udPage_Enter(sender As Object, e As EventArgs) Handles udPage.Enter
        'ページ番号入力中にEnter時の全選択
        udPage.Select(0, udPage.Value.ToString.Length)
    End Sub

    ''' <summary>
    ''' ページ番号値変更時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub udPage_ValueChanged(sender As Object, e As EventArgs) Handles udPage.ValueChanged
        ' Every change of the spinner, whether typed or made by the wheel handler, sets
        ' CurrentPage and redraws.
        CurrentPage = udPage.Value
        ppcPreview.InvalidatePreview()
    End Sub

    ''' <summary>
    ''' ページ設定ボタン押下時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub btnSetupPage_Click(sender As Object, e As EventArgs) Handles btnSetupPage.Click
        'ページ設定ダイアログ表示
        If Not ShowDialogSetupPage() Then
            ' If the page setup dialog returns False, the zoom and the preview stay as they were.
            Return
        End If
        '拡大率を自動設定
        ppcPreview.AutoZoom = True
        'プレビュー押下状態
        ppcPreview.Tag = True
        'プレビュー更新
        ppcPreview.InvalidatePreview()
    End Sub

    ''' <summary>
    ''' 印刷ボタン押下時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' Printing goes ahead only when CheckCharge returns True.
        If Not CheckCharge() Then
            Return
        End If
        Print()
    End Sub

    ''' <summary>
    ''' 終了ボタン押下時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ' Closing raises FormClosed, which disposes the dialog.
        Me.Close()
    End Sub

    ''' <summary>
    ''' プレビュー画面クリック時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub ppcPreview_Click(sender As Object, e As EventArgs) Handles ppcPreview.Click
        ' Tag alternates between zooming in and out. For example, 0.5 becomes 1.0, and the next
        ' click returns it to 0.5. Setting Zoom turns AutoZoom off until page setup or Load turns
        ' it back on.
        ' Mono の PrintPreviewControl は AutoZoom 中の倍率を Zoom に入れない（0 のまま）ので、そのときは等倍から
        If ppcPreview.Zoom <= 0 Then ppcPreview.Zoom = 1
        ' Load and page setup both set Tag back to True, so the first click after either of them
        ' zooms in.
        If CBool(ppcPreview.Tag) Then
            ppcPreview.Zoom *= 2
        Else
            ppcPreview.Zoom /= 2
        End If
        'プレビュー押下状態反転
        ppcPreview.Tag = Not ppcPreview.Tag
    End Sub

    ''' <summary>
    ''' プレビュー画面マウスホイール操作時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub ppcPreview_MouseWheel(sender As Object, e As MouseEventArgs) Handles ppcPreview.MouseWheel
        ' Wheel up goes to the previous page and wheel down to the next, within 1 to MaximumPage.
        ' Setting udPage.Value also raises ValueChanged, so CurrentPage is set and the preview is
        ' invalidated by both handlers.
        If e.Delta > 0 Then
            'マウスホイールを上に回転時
            If udPage.Value > 1 Then
                'ページが1より大きい場合
                udPage.Value -= 1
                CurrentPage = udPage.Value
                'プレビュー更新
                ppcPreview.InvalidatePreview()
            End If
        ElseIf e.Delta < 0 Then
            'マウスホイールを下に回転時
            If udPage.Value < MaximumPage Then
                'ページが最大印刷ページより小さい場合
                udPage.Value += 1
                CurrentPage = udPage.Value
                'プレビュー更新
                ppcPreview.InvalidatePreview()
            End If
        End If
    End Sub

    ''' <summary>
    ''' データグリッドビューセル値変更時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
#Disable Warning IDE0060 ' 未使用の引数を削除します
    ''' <summary>
    ''' A checkbox edit is committed as soon as it is clicked, so CellValueChanged fires at once
    ''' rather than only when the cell loses focus.
    ''' </summary>
    Private Sub dgvStartList_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvStartList.CurrentCellDirtyStateChanged
#Enable Warning IDE0060 ' 未使用の引数を削除します

        'チェックボックスの値を反映
        If dgvStartList.Columns(dgvStartList.CurrentCell.ColumnIndex).Name = "C" AndAlso
        dgvStartList.IsCurrentCellDirty Then
            dgvStartList.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If

    End Sub

    ''' <summary>
    ''' データグリッドビューセル値変更時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub dgvStartList_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvStartList.CellValueChanged

        ' The row index maps straight into StartListColumnVisible, because Load added the rows in
        ' StartListColumnName order.
        If dgvStartList.Columns(e.ColumnIndex).Name = "C" Then
            'チェックボックス列
            '印刷列フラグ設定
            StartListColumnVisible(e.RowIndex) = dgvStartList.Rows(e.RowIndex).Cells("C").FormattedValue

            ' No redraw happens during Load or the bulk toggle; each of those redraws once when it
            ' finishes.
            If UpdateFlag Then
                ppcPreview.InvalidatePreview()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 補欠1選択値変更時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub cmbSubstitute1_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbSubstitute1.SelectedValueChanged
        ' SelectedValueChanged can fire while Load is setting ValueMember and DisplayMember,
        ' before a DataSource is bound; it is ignored then.
        If cmbSubstitute1.DataSource Is Nothing Then
            Return
        End If
        ' Receives the chosen 記録ID, or -1 for the blank row.
        intSubstitute1 = cmbSubstitute1.SelectedValue
        If UpdateFlag Then
            ppcPreview.InvalidatePreview()
        End If
    End Sub

    ''' <summary>
    ''' 補欠2選択値変更時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub cmbSubstitute2_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbSubstitute2.SelectedValueChanged
        ' The same guard as for the first combo: changes are ignored until a DataSource is bound.
        If cmbSubstitute2.DataSource Is Nothing Then
            Return
        End If
        ' Receives the chosen 記録ID, or -1 for the blank row.
        intSubstitute2 = cmbSubstitute2.SelectedValue
        If UpdateFlag Then
            ppcPreview.InvalidatePreview()
        End If
    End Sub

    ''' <summary>
    ''' 同競技のみ候補に表示チェックボックスチェック状態変更時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub chkSubstitute_CheckedChanged(sender As Object, e As EventArgs) Handles chkSubstitute.CheckedChanged
        Dim bs As BindingSource

        Dim filter As String = ""

        ' Both picks are reset to the blank row before the narrower filter is applied.
        If chkSubstitute.Checked Then
            cmbSubstitute1.SelectedValue = -1
            cmbSubstitute2.SelectedValue = -1
            ' AND binds tighter than OR, so the blank row always passes and every other row must
            ' meet all the conditions. When the box is unchecked the filter is empty, which shows
            ' every candidate.
            filter = "記録ID = -1 OR "
        End If

        filter &= GetFilterString()
        ' The combos hold items only when Load found candidates and bound a BindingSource, so the
        ' filter is applied only in that case.
        If cmbSubstitute1.Items.Count > 0 Then
            bs = cmbSubstitute1.DataSource
            bs.Filter = filter
        End If

        If cmbSubstitute2.Items.Count > 0 Then
            bs = cmbSubstitute2.DataSource
            bs.Filter = filter
        End If
    End Sub

    ''' <summary>
    ''' プレビュー画面ペイント時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub ppcPreview_Paint(sender As Object, e As PaintEventArgs) Handles ppcPreview.Paint
        ' After each paint the spinner's upper bound follows MaximumPage; a value of 0 leaves the
        ' bound unchanged.
        If MaximumPage = 0 Then
            Return
        End If
        '最大ページ設定
        udPage.Maximum = MaximumPage
    End Sub

    ''' <summary>
    ''' データグリッドビュー列設定
    ''' </summary>
    Private Sub SetDataGridViewColumnStartList()
        ' The name column fills the remaining width and is read-only, so only the C checkbox
        ' column can be edited.
        For Each col As DataGridViewColumn In dgvStartList.Columns
            Select Case col.Name
                Case "列"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    col.ReadOnly = True
                Case "C"
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    col.Width = 40
                Case Else
            End Select
        Next col
    End Sub

    ''' <summary>
    ''' チェックボックス値変更時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub dgvStartListCheckBox_CheckedChanged(sender As Object, e As EventArgs)
        ' The flag stops each row's CellValueChanged from redrawing, so the preview is invalidated
        ' once, at the end.
        UpdateFlag = False

        'チェックボックス
        Dim chk As CheckBox = sender
        'データグリッドビュー
        Dim dgv As DataGridView = chk.Parent
        Dim oldCell As DataGridViewCell = dgv.CurrentCell
        ' The current cell is cleared so that a cell being edited takes the new value like the
        ' others, and it is then restored.
        dgv.CurrentCell = Nothing
        For Each row As DataGridViewRow In dgv.Rows
            ' The checkbox's Tag is used as the name of the column to fill.
            row.Cells(chk.Tag.ToString).Value = chk.Checked
        Next
        dgv.CurrentCell = oldCell
        dgv.Select()
        UpdateFlag = True
        ppcPreview.InvalidatePreview()
    End Sub

    ''' <summary>
    ''' フィルタ文字列取得処理
    ''' </summary>
    ''' <returns>フィルタ文字列</returns>
    Private Function GetFilterString() As String
        Dim filter As String = ""
        If chkSubstitute.Checked Then
            Dim strEvent As String = ""
            Dim strSex As String = ""
            Dim strClass As String = ""
            ' Scans the same heat as Load. For example, with 6 lanes and current row 7: 7 - (7 Mod
            ' 6) = 6, so rows 6 to 11 are scanned.
            Dim i As Integer = frmPrint.dgvProgramRace.CurrentRow.Index - (frmPrint.dgvProgramRace.CurrentRow.Index Mod intLaneCount)
            For index As Integer = i To i + intLaneCount - 1
                ' Lanes with no record, with no entrant, or with 選手ID -100 add nothing to the
                ' filter.
                If frmPrint.dgvProgramRace.Rows(index).Cells("記録ID").Value Is System.DBNull.Value OrElse
                    frmPrint.dgvProgramRace.Rows(index).Cells("選手ID").Value Is System.DBNull.Value OrElse
                    frmPrint.dgvProgramRace.Rows(index).Cells("選手ID").Value = -100 Then
                    Continue For
                End If
                If strEvent <> "" Then strEvent &= ", "
                strEvent &= frmPrint.dgvProgramRace.Rows(index).Cells("実泳種目ID").Value
                If strSex <> "" Then strSex &= ", "
                strSex &= frmPrint.dgvProgramRace.Rows(index).Cells("性別ID").Value
                If strClass <> "" Then strClass &= ", "
                strClass &= frmPrint.dgvProgramRace.Rows(index).Cells("クラスID").Value
            Next
            ' Each condition is added only if at least one lane supplied a value. The result is ""
            ' when unchecked and TRUE when no lane qualifies.
            If strEvent <> "" Then filter = "実泳種目ID IN (" & strEvent & ")"
            If strSex <> "" Then
                If filter <> "" Then filter &= " AND "
                filter &= "性別ID IN (" & strSex & ")"
            End If
            If strClass <> "" Then
                If filter <> "" Then filter &= " AND "
                filter &= "クラスID IN (" & strClass & ")"
            End If
            If filter = "" Then filter = "TRUE"
        End If
        Return filter
    End Function

End Class
