''' <summary>
''' A DataGridView subclass that changes keyboard navigation, painting and column setup. Enter acts
''' like Tab unless CellMoveVertical is set. Grids named "dgvOrderIndividual" and "dgvProgramRace"
''' get extra checks that query the database and move the current cell before the normal move runs.
''' Row headers show 1-based row numbers, and the headers of editable columns are drawn in
''' COLOR_EDITABLE. Delete and Backspace clear cells, and a click opens a combo box list.
''' CurrentRowIndex and CurrentColumnIndex are shared by KeyPress and CellClick: they record which
''' combo cell last had F4 sent, so the list is opened once per cell.
''' </summary>
Public Class DataGridViewEX
    Inherits DataGridView
    ''' <summary>
    ''' When False, Enter is routed to ProcessTabKey in both key handlers, so the caret moves
    ''' sideways.
    ''' </summary>
    Private _CellMoveVertical As Boolean = False
    Private _RowIndexPaint As Boolean = True
    ''' <summary>
    ''' The sex value that the order grid accepts. Empty turns the check off.
    ''' </summary>
    Private _FilterOrderSex As String = ""
    ''' <summary>
    ''' The class name that the order grid accepts. Empty turns the check off.
    ''' </summary>
    Private _FilterOrderClass As String = ""

    ''' <summary>
    ''' The row and column of the combo cell that last received F4. Backspace sets both to -1, so
    ''' the next click sends F4 again.
    ''' </summary>
    Private CurrentRowIndex As Integer
    Private CurrentColumnIndex As Integer

    '水平方向へのカーソル移動・Delete・BackSpaceの処理
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' For Enter or Tab, the current cell may first be moved with SetOrderCurrentCell, then the
        ' key is always handed to ProcessTabKey. The Tab step then advances from wherever the cell
        ' was placed.
        If _CellMoveVertical = False AndAlso ((keyData And Keys.KeyCode) = Keys.Enter OrElse (keyData And Keys.KeyCode) = Keys.Tab) Then
            '申込入力の場合
            If Me.Name = "dgvOrderIndividual" AndAlso (Columns(CurrentCell.ColumnIndex).Name = "性別" OrElse Columns(CurrentCell.ColumnIndex).Name = "生年月日") Then
                '基準日テーブルから大会の基準日を取得
                Dim dstKijun As Date = GetValuefromSQL("SELECT 基準日 FROM 大会マスタ")
                ' An empty branch: when the typed sex differs from the filter, the cell is not
                ' moved, and Tab just goes to the next column. The same holds when the birth date
                ' gives no class ID or the wrong class.
                If Columns(CurrentCell.ColumnIndex).Name = "性別" AndAlso _FilterOrderSex <> "" AndAlso _FilterOrderSex <> CurrentCell.EditedFormattedValue Then
                ElseIf Columns(CurrentCell.ColumnIndex).Name = "生年月日" AndAlso _FilterOrderClass <> "" Then
                    'クラスを判定・クラスIDを取得
                    Dim intClassID As String = GetClass(CurrentCell.EditedFormattedValue, dstKijun, "").ToString()
                    If intClassID = "" OrElse _FilterOrderClass <> GetValuefromSQL("SELECT クラス FROM クラスマスタ WHERE クラスID = " & intClassID) Then
                    Else
                        SetOrderCurrentCell(True)
                    End If
                Else
                    SetOrderCurrentCell(True)
                End If
            End If
            Return Me.ProcessTabKey(keyData)
        ElseIf (keyData And Keys.KeyCode) = Keys.Enter Then

            ' Only applies when CellMoveVertical is True, because otherwise Enter was taken by the
            ' first branch. The 記録 text is converted to its database form and validated. Valid
            ' values, or values listed in DONOT_LIST_KEY, skip ahead past unnamed rows before the
            ' base Enter moves down.
            If Me.Name = "dgvProgramRace" AndAlso Columns(CurrentCell.ColumnIndex).Name = "記録" Then
                Dim strEntryTime As String = GetDatabaseValue(CurrentCell.EditedFormattedValue, Columns(CurrentCell.ColumnIndex).Name, True)
                Dim strErrorText As String = CheckError(Columns(CurrentCell.ColumnIndex).Name, strEntryTime, True)
                If strErrorText = "" OrElse DONOT_LIST_KEY.Contains(CStr(CurrentCell.EditedFormattedValue)) Then
                    SetProgramCurrentCell(True)
                End If
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
        Try
            ' In edit mode, Right at the end of the text and Left at its start mark the key
            ' handled. The event is still passed to the base method.
            If CurrentCell.IsInEditMode AndAlso e.KeyCode = Keys.Right Then
                ' The implicit cast throws if the editor is not a text box, for example a combo or
                ' calendar editor. The Catch then ends the edit.
                Dim txt As DataGridViewTextBoxEditingControl = EditingControl
                If txt.SelectionStart = txt.Text.Length Then
                    e.Handled = True
                End If
            ElseIf CurrentCell.IsInEditMode AndAlso e.KeyCode = Keys.Left Then
                Dim txt As DataGridViewTextBoxEditingControl = EditingControl
                If txt.SelectionStart = 0 Then
                    e.Handled = True
                End If
            Else
                ' Outside edit mode, Enter becomes a Tab, matching ProcessDialogKey.
                If _CellMoveVertical = False AndAlso e.KeyCode = Keys.Enter Then
                    Return ProcessTabKey(e.KeyCode)
                End If
            End If
        Catch ex As Exception
            ' Any failure here, including a Nothing CurrentCell, commits the edit and swallows the
            ' key.
            EndEdit()
            e.Handled = True
        End Try
        Return MyBase.ProcessDataGridViewKey(e)
    End Function

    ''' <summary>
    ''' Sets the grid's defaults: no editing pencil, single-line column headers, tinted alternate
    ''' rows, single selection and no clipboard copy.
    ''' </summary>
    Public Sub New()
        ShowEditingIcon = False
        ColumnHeadersDefaultCellStyle.WrapMode = Windows.Forms.DataGridViewTriState.False
        AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(240, 255, 255)
        MultiSelect = False
        ClipboardCopyMode = Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DefaultCellStyle.SelectionBackColor = Color.FromArgb(63, 195, 234)
    End Sub

    Private Sub DataGridViewEX_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles Me.RowPostPaint
        'RowIndex 描画 
        If _RowIndexPaint Then
            ' Rows with an ErrorText get no number. The number is e.RowIndex + 1, so row 0 shows
            ' "1". It is right-aligned inside the header, inset 2 pixels on each side.
            If Rows(e.RowIndex).ErrorText = "" Then
                'エラーが無い場合
                If Me.RowHeadersVisible Then
                    'RowHeaders(0) が表示されているときのみ行う 
                    Dim rc As New Rectangle(e.RowBounds.Left, e.RowBounds.Top, Me.RowHeadersWidth, e.RowBounds.Height)
                    rc.Inflate(-2, -2)
                    TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(),
                    e.InheritedRowStyle.Font, rc, e.InheritedRowStyle.ForeColor, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
                End If
            End If
        End If
    End Sub

    Private Sub DataGridViewEX_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting
        Dim dgv As DataGridView = CType(sender, DataGridView)
        '列ヘッダー
        If e.ColumnIndex >= 0 AndAlso e.RowIndex < 0 Then
            ' Only headers of editable columns are custom drawn. Everything except the text is
            ' painted normally, then the text is drawn in COLOR_EDITABLE. Setting e.Handled stops
            ' the default paint from drawing over it.
            If dgv.Columns(e.ColumnIndex).ReadOnly = False Then
                Dim paintParts As DataGridViewPaintParts = e.PaintParts And Not DataGridViewPaintParts.ContentForeground
                e.Paint(e.ClipBounds, paintParts)
                'テキストの描画範囲を決定する
                Dim textRect As New Rectangle(e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width, e.CellBounds.Height)
                textRect.Inflate(-2, -2)
                Dim StyleHeader As DataGridViewCellStyle = dgv.Columns(e.ColumnIndex).HeaderCell.Style
                'ヘッダーテキストの表示位置を指定
                Dim formatFlag As TextFormatFlags = TextFormatFlags.Default
                ' Only the three Middle alignments are mapped. Any other value, including NotSet
                ' on HeaderCell.Style, draws the text at the top left with Default flags.
                If StyleHeader.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                    formatFlag = TextFormatFlags.VerticalCenter
                ElseIf StyleHeader.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                    formatFlag = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
                ElseIf StyleHeader.Alignment = DataGridViewContentAlignment.MiddleRight Then
                    formatFlag = TextFormatFlags.Right Or TextFormatFlags.VerticalCenter
                End If
                'ヘッダーテキストを描画する
                TextRenderer.DrawText(e.Graphics, dgv.Columns(e.ColumnIndex).HeaderText, dgv.Font,
                        textRect, COLOR_EDITABLE, formatFlag)
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub DataGridViewEX_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' 行を選んだ Delete は行の削除（UserDeletingRow がセルの値を読む）なので、セルは空にしない
        If CurrentCell Is Nothing OrElse CurrentCell.ReadOnly OrElse CurrentRow.Selected Then
            Exit Sub
        End If
        '編集不可セルなら何もしない
        If Not TypeOf CurrentCell Is DataGridViewTextBoxCell And CurrentCell.GetType IsNot GetType(CalendarCell) Then
            Exit Sub
        End If
        'DataGridView1のキーが押された時に起こる処理
        If (e.KeyCode = Keys.Delete) Then
            ' The value is set to DBNull, so a bound column receives a database null rather than
            ' an empty string.
            CurrentCell.Value = DBNull.Value
        End If

    End Sub

    Private Sub DataGridViewEX_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If CurrentCell Is Nothing OrElse CurrentCell.ReadOnly Then
            Exit Sub
        End If

        'DataGridView1のキーが押された時に起こる処理
        If (e.KeyChar = ControlChars.Back) Then
            ' Backspace opens the editor with all text selected and empties it. It also forgets
            ' the last combo cell, so a later click reopens its list.
            BeginEdit(True)
            EditingControl.Text = ""
            CurrentRowIndex = -1
            CurrentColumnIndex = -1
        End If

    End Sub

    Private Sub DataGridViewEX_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellClick
        Dim dgv As DataGridView = CType(sender, DataGridView)
        'ComboBoxの場合、クリックした時にDROPDOWNLISTが自動的に開くため、SendKeys.Sendで上矢印キーを入力し、DROPDOWNLISTが閉じる。
        'その為、下記を追加してCellが編集中の場合はコマンドが実行されないようにする。
        If Not e.ColumnIndex = -1 AndAlso TypeOf dgv.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn Then
            ' A second click on the combo cell that already got F4 does nothing, so the open list
            ' is not toggled shut.
            If e.RowIndex = CurrentRowIndex AndAlso e.ColumnIndex = CurrentColumnIndex Then
                Exit Sub
            End If
            ' F4 is the key that opens a combo box list. The position is recorded from
            ' CurrentCell, which the click has already moved.
            SendKeys.Send("{F4}")
            CurrentRowIndex = CurrentCell.RowIndex
            CurrentColumnIndex = CurrentCell.ColumnIndex
        End If
    End Sub

    Public Sub SetDataGridViewComboBoxColumn(strColumnID As String, strColumnName As String, strSQL As String, boolNull As Boolean)
        Dim dstTable As DataTable = GetTableFromSQL(strSQL)
        ' Adds a first row with ID -1 and a null display value, so the list offers an empty
        ' choice.
        If boolNull Then
            Dim dstRow As DataRow = dstTable.NewRow
            dstRow.Item(strColumnID) = -1
            dstRow.Item(strColumnName) = DBNull.Value
            dstTable.Rows.InsertAt(dstRow, 0)
        End If
        SetDataGridViewComboBoxColumn(strColumnID, strColumnName, dstTable)
    End Sub

    Public Sub SetDataGridViewComboBoxColumn(strColumnID As String, strColumnName As String, Table As DataTable)
        'Datagridviewのしていたカラムをコンボボックスに変換する。
        Dim colCombo As New DataGridViewComboBoxColumn
        colCombo.DisplayStyleForCurrentCellOnly = True
        If Table IsNot Nothing Then
            colCombo.DisplayMember = strColumnName
            colCombo.ValueMember = strColumnID
            Dim cBind As BindingSource = New BindingSource
            cBind.DataSource = Table
            colCombo.DataSource = cBind
            colCombo.DataPropertyName = strColumnID
        End If
        ' The new column goes in at the old column's index, so it appears in the same place. The
        ' name is assigned only after Remove, so that Remove by name finds the old column, not the
        ' new one.
        Me.Columns.Insert(Me.Columns(strColumnName).Index, colCombo)
        Me.Columns.Remove(strColumnName)
        colCombo.Name = strColumnName
    End Sub

    Public Sub SetDataGridViewCustomColumn(column As DataGridViewColumn, strColumnName As String)
        '指定したテータグリッドビューのカラムを指定したカラムに置き換える-
        column.DataPropertyName = Me.Columns(strColumnName).DataPropertyName
        Me.Columns.Insert(Me.Columns(strColumnName).Index, column)
        Me.Columns.Remove(strColumnName)
        column.Name = strColumnName
    End Sub

    Public Function GetColumnFromDisplayIndex(Index As Integer) As DataGridViewColumn

        ' A linear scan by DisplayIndex. Returns Nothing when no column has that index.
        For Each col As DataGridViewColumn In Columns
            If col.DisplayIndex = Index Then
                Return col
            End If
        Next
        Return Nothing
    End Function

    Public Function SetHeaderCheckBox(ColumnName As String) As CheckBox
        'DataGridView上に表示されているチェックボックスの中に、cellvalueが全てtrueの場合ヘッダーに表示されているチェックをonにする
        Dim MyCheckBox As New CheckBox
        MyCheckBox.Text = ""
        MyCheckBox.Checked = False
        ' The box starts checked if any row holds True, not only if all rows do.
        For Each row As DataGridViewRow In Rows
            If row.Cells(ColumnName).Value = True Then
                '1つでもtrueがあったらtrueにしてbreak
                MyCheckBox.Checked = True
                Exit For
            End If
        Next
        MyCheckBox.AutoSize = True
        MyCheckBox.TabStop = False
        ' Tag holds the column name, so a caller handling the box's events can tell which column
        ' it belongs to.
        MyCheckBox.Tag = ColumnName
        Controls.Add(MyCheckBox)

        'ヘッダーチェックボックスのサイズ、位置設定--------------------------------------------------------
        Dim checkBoxHeaderPos As System.Drawing.Rectangle = GetCellDisplayRectangle(Columns(ColumnName).Index, -1, True)
        ' The auto size, not DisplayRectangle: Mono lays the box out later and gives its default 104 x 24 here.
        Dim checkBoxHeaderSize As System.Drawing.Size = MyCheckBox.PreferredSize
        'チェックボックスの大きさを取得
        '列幅より大きくなる時は自動的に列幅を広げ、下のSetBoundに反映される
        Columns(ColumnName).HeaderText = Columns(ColumnName).HeaderText
        ' The box is centred in the header cell rectangle. For example, with X 100, width 80 and a
        ' box width 15, X is 132.5. The implicit conversion to Integer rounds half to even, giving
        ' 132.
        MyCheckBox.SetBounds(
            checkBoxHeaderPos.X + (checkBoxHeaderPos.Width - checkBoxHeaderSize.Width) / 2.0F,
            checkBoxHeaderPos.Y + (checkBoxHeaderPos.Height - checkBoxHeaderSize.Height) / 2,
            checkBoxHeaderSize.Width, checkBoxHeaderSize.Height)
        Return MyCheckBox
    End Function

    ''' <summary>
    ''' Finds the first column after the current one whose name is not 年齢 or クラス. With
    ''' flagValidated, it steps back to the nearest visible column before that one. For example,
    ''' from column 3 with 年齢 at 4, クラス at 5 and the next column at 6, the first loop gives 6. The
    ''' second loop then scans 5, 4 and 3 for a visible column, so the following Tab lands on 6.
    ''' </summary>
    Public Sub SetOrderCurrentCell(flagValidated As Boolean)

        Dim ColumnIndex As Integer = -1
        For i = CurrentCell.ColumnIndex + 1 To Columns.Count - 1
            If Columns(i).Name <> "年齢" AndAlso Columns(i).Name <> "クラス" Then
                ColumnIndex = i
                Exit For
            End If
        Next
        If flagValidated = True Then
            For i = ColumnIndex - 1 To 0 Step -1
                If Columns(i).Visible = True Then
                    ColumnIndex = i
                    Exit For
                End If
            Next
        End If
        CurrentCell = Rows(CurrentCell.RowIndex).Cells(ColumnIndex)
    End Sub

    Public Sub SetProgramCurrentCell(flagValidated As Boolean)
        ' Finds the next row whose 氏名 is not DBNull. With flagValidated, the cell is set to 記録 on
        ' the row just before it, so the base Enter then moves onto the named row. For example,
        ' from row 2 with rows 3 and 4 unnamed and row 5 named, the cell goes to row 4 and Enter
        ' moves it to 5. If no later row is named, nothing changes.
        For RowIndex = CurrentCell.RowIndex + 1 To Rows.Count - 1
            If Rows(RowIndex).Cells("氏名").Value Is System.DBNull.Value Then
                Continue For
            Else
                ' A failed cell assignment is ignored and the loop still stops.
                Try
                    If flagValidated = True Then
                        CurrentCell = Rows(RowIndex - 1).Cells("記録")
                    Else
                        CurrentCell = Rows(RowIndex).Cells("記録")
                    End If
                Catch ex As Exception

                End Try
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Chooses whether Enter moves down (True) or sideways (False, the default).
    ''' </summary>
    Public Property CellMoveVertical As Boolean
        Get
            Return _CellMoveVertical
        End Get
        Set(value As Boolean)
            _CellMoveVertical = value
        End Set
    End Property

    ''' <summary>
    ''' Turns the row-number painting in RowPostPaint on or off.
    ''' </summary>
    Public Property RowIndexPaint As Boolean
        Get
            Return _RowIndexPaint
        End Get
        Set(value As Boolean)
            _RowIndexPaint = value
        End Set
    End Property

    ''' <summary>
    ''' A non-empty value makes an Enter on a mismatched 性別 leave the cell where it was instead of
    ''' repositioning it.
    ''' </summary>
    Public Property FilterOrderSex As String
        Get
            Return _FilterOrderSex
        End Get
        Set(value As String)
            _FilterOrderSex = value
        End Set
    End Property

    ''' <summary>
    ''' A non-empty value makes an Enter on 生年月日 reposition only when the derived class matches.
    ''' </summary>
    Public Property FilterOrderClass As String
        Get
            Return _FilterOrderClass
        End Get
        Set(value As String)
            _FilterOrderClass = value
        End Set
    End Property

End Class
