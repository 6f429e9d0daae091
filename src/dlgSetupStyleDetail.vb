' Edits the ordered list of 個人種目ID rows stored in 団体種目DB under one 種目ID, and checks their summed
' 距離 against a given total. Load binds the grid to the current rows and to a combo of 種目マスタ rows
' where 団体 is false, then sets UpdateFlag. Once that flag is set, RowValidated fills each row's
' 距離. OK rewrites every row for that 種目ID in grid order. IDs of 29 or below are view-only.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO.File

Public Class dlgSetupStyleDetail
    Private intID As Integer = 0
    Private intDistance As Integer = 0
    Private UpdateFlag As Boolean = False

    Public Sub New(ByVal ID As Integer, ByVal Distance As Integer)
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        intID = ID
        intDistance = Distance


    End Sub

    Private Sub dlgSetupStyleDetail_Load(sender As Object, e As EventArgs) Handles Me.Load
        'データグリッド設定
        Dim strSQL As String
        Dim objTable As DataTable

        strSQL = "SELECT S.種目ID, S.種目, 距離 FROM ((団体種目DB T LEFT JOIN 種目マスタ S ON S.種目ID = T.個人種目ID) "
        strSQL &= "LEFT JOIN 距離マスタ D ON D.距離ID = S.距離ID) WHERE T.種目ID = " & intID & " ORDER BY 順序"

        objTable = GetTableFromSQL(strSQL)
        dgvStyleDetail.DataSource = objTable

        strSQL = "SELECT ST.種目ID, 種目, 距離 FROM ((種目マスタ ST LEFT JOIN 泳法マスタ S ON S.泳法ID = ST.泳法ID) LEFT JOIN 距離マスタ D ON D.距離ID = ST.距離ID) WHERE 団体 = FALSE"
        dgvStyleDetail.SetDataGridViewComboBoxColumn("種目ID", "種目", strSQL, False)

        '外観設定
        SetDataGridViewColumnStyleDetail()

        ' IDs of 29 or below get a read-only grid with no new-row line, and OK saves nothing for
        ' them.
        If intID <= 29 Then
            dgvStyleDetail.ReadOnly = True
            dgvStyleDetail.AllowUserToAddRows = False
        End If

        ' This is set only after binding and styling, so RowValidated skips rows validated while
        ' loading.
        UpdateFlag = True
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim Distance As Single
        Dim SQL As List(Of String)
        Dim objTable As DataTable
        Dim objRow As DataGridViewRow

        If intID > 29 Then
            Distance = 0

            For Each objRow In dgvStyleDetail.Rows
                If objRow.IsNewRow = False Then
                    'ヌル以外
                    Distance = Distance + objRow.Cells("距離").Value
                End If
            Next

            ' For example, a total of 400 against rows of 100, 100 and 100 sums to 300, so the
            ' user must confirm before saving.
            If Distance <> intDistance Then
                If MessageBox.Show("種目の距離と各泳者の距離の合計距離が一致しません。" & vbCrLf & "処理を続けてよろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            End If

            SQL = New List(Of String)

            ' The whole set for this 種目ID is deleted and rewritten, so 順序 follows the current grid
            ' order starting at 1.
            SQL.Add("DELETE FROM 団体種目DB WHERE 種目ID = " & intID)

            objTable = dgvStyleDetail.DataSource
            ' グリッドで削除した行（RowState = Deleted）を表から除いてから順に書く
            objTable.AcceptChanges()

            ' Row i is saved with 順序 i+1, so the third remaining row gets 順序 3.
            For intRow As Integer = 0 To objTable.Rows.Count - 1
                SQL.Add("INSERT INTO 団体種目DB (種目ID, 順序, 個人種目ID) VALUES (" & intID & ", " & intRow + 1 & ", " & objTable.Rows(intRow)("種目ID") & ")")
            Next

            UpdateDatabase(SQL)

            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        ' When intID is 29 or below, the form closes without setting DialogResult to OK.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub dgvStyleDetail_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvStyleDetail.RowValidated
        If UpdateFlag = False Then Exit Sub

        ' This looks up the chosen 種目ID in the combo column's source table and copies its 距離 into
        ' the hidden column that OK sums.
        If dgvStyleDetail.CurrentRow.IsNewRow = False Then
            dgvStyleDetail.Rows(e.RowIndex).Cells("距離").Value = CType(CType(CType(dgvStyleDetail.Columns("種目"), DataGridViewComboBoxColumn).DataSource, BindingSource).DataSource, DataTable).Select("種目ID = " & dgvStyleDetail.Rows(e.RowIndex).Cells("種目ID").Value)(0)("距離")
        End If
    End Sub

    'データグリッド外観設定
    Private Sub SetDataGridViewColumnStyleDetail()
        Dim objColumn As DataGridViewColumn

        ' Only 種目 stays visible, left-aligned, unsortable and filling the width. 種目ID and 距離 are
        ' hidden but still read by RowValidated and OK.
        For Each objColumn In dgvStyleDetail.Columns
            Select Case objColumn.Name
                Case "種目"
                    objColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    objColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    objColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    objColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case Else
                    objColumn.Visible = False
            End Select
        Next
    End Sub
End Class
