' A dialog listing each distinct event/race pair entered for one program number and sex, headed by
' an entry for the current event marked as no change, and returning OK or Cancel to the caller.
Imports System.Data

Public Class dlgSelectStyle

    Private _intNO As Integer
	Private _Row As DataRow

    ''' <summary>
    ''' Row must supply the 性別ID and 競技ID columns, which the Load handler reads.
    ''' </summary>
    Sub New(ByVal intNO As Integer, ByVal Row As DataRow)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _intNO = intNO
		_Row = Row

    End Sub

    Private Sub dlgSelectStyle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim strSQL As String

        strSQL = "SELECT S.種目ID, R.レースID, S.種目 & ' ' & R.レース AS 競技 "
        strSQL &= "FROM ((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) "
        strSQL &= "LEFT JOIN レースマスタ R ON R.レースID = E.レースID) "

        ' Both values are joined straight into the SQL text, so they must be numeric for the query
        ' to parse.
        strSQL &= "WHERE E.プログラムNO = " & _intNO & " AND E.性別ID = " & _Row("性別ID") & " "

        ' GROUP BY collapses several 競技DB rows with the same pair into one list entry.
        strSQL &= "GROUP BY S.種目ID, R.レースID, S.種目, R.レース ORDER BY S.種目ID, R.レースID"


        Dim tbl As DataTable = GetTableFromSQL(strSQL)

        ' The row with -1 IDs marks the no-change entry; inserting it at index 0 makes it the
        ' default selection.
        Dim row As DataRow = tbl.NewRow
        row("種目ID") = -1
        row("レースID") = -1

        row("競技") = GetValuefromSQL("SELECT S.種目 & ' ' & R.レース FROM ((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN レースマスタ R ON R.レースID = E.レースID) WHERE 競技ID = " & _Row("競技ID")) & " （変更なし）"

        tbl.Rows.InsertAt(row, 0)

        ' The value is only 種目ID, so two races of one event give the same SelectedValue.
        cmbStyle.ValueMember = "種目ID"
        cmbStyle.DisplayMember = "競技"
        cmbStyle.DataSource = tbl

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub


End Class
