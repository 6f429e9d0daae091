''' <summary>
''' Shows a caller-supplied DataTable in a grid where only the エラー and 内容 columns stay visible,
''' left-aligned and unsortable, and closes with an OK result when the OK button is pressed.
''' </summary>
Public Class dlgImportInfo

    ''' <summary>
    ''' The table is bound here, before the Load handler adjusts the grid's columns by name.
    ''' </summary>
    Public Sub New(ByVal Table As DataTable)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Me.dgvImportInfo.DataSource = Table

    End Sub

    Private Sub dlgImportInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '列別に幅を設定
        For Each buf In dgvImportInfo.Columns
            Select Case CType(buf, DataGridViewColumn).Name
                Case "エラー"
                    CType(buf, DataGridViewColumn).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    CType(buf, DataGridViewColumn).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    CType(buf, DataGridViewColumn).Width = 60
                    'ソート無効化
                    CType(buf, DataGridViewColumn).SortMode = DataGridViewColumnSortMode.NotSortable
                ' 内容 takes whatever width remains after the fixed 60-pixel エラー column.
                Case "内容"
                    CType(buf, DataGridViewColumn).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    CType(buf, DataGridViewColumn).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    CType(buf, DataGridViewColumn).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    'ソート無効化
                    CType(buf, DataGridViewColumn).SortMode = DataGridViewColumnSortMode.NotSortable
                ' Every column with any other name is hidden rather than removed.
                Case Else
                    CType(buf, DataGridViewColumn).Visible = False
            End Select
        Next

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Setting DialogResult lets a caller using ShowDialog read OK after the dialog closes.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

End Class
