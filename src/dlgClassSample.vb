''' <summary>
''' Lets the user choose a class sample set and replace the class master and class tables with it.
''' On load, two grids are bound through BindingSources to the individual (団体 = FALSE) and team (団体
''' = TRUE) rows of クラスサンプルDB. A combo box lists each distinct クラスサンプル value, and choosing one
''' filters both grids to that value. OK deletes every row of クラスマスタ and クラスDB, inserts each grid
''' row as a new class, and links it to a range of クラス基準ID values.
''' </summary>
Public Class dlgClassSample

    ''' <summary>
    ''' Form Load
    ''' </summary>
    Private Sub dlgClassSample_Load(sender As Object, e As EventArgs) Handles Me.Load
        '個人
        Dim dtIndividual As DataTable = GetTableFromSQL("SELECT * FROM クラスサンプルDB WHERE 団体 = FALSE ORDER BY クラスサンプルID")
        Dim bsIndividual As BindingSource = New BindingSource()
        bsIndividual.DataSource = dtIndividual
        Me.dgvClassSampleIndividual.DataSource = bsIndividual

        '団体
        Dim dtTeam As DataTable = GetTableFromSQL("SELECT * FROM クラスサンプルDB WHERE 団体 = TRUE ORDER BY クラスサンプルID")
        Dim bsTeam As BindingSource = New BindingSource()
        bsTeam.DataSource = dtTeam
        Me.dgvClassSampleTeam.DataSource = bsTeam

        SetDataGridViewColumnClassSample()

        Dim dtCombo As DataTable = GetTableFromSQL("SELECT クラスサンプル FROM クラスサンプルDB GROUP BY クラスサンプル")
        Me.cmbClassSample.ValueMember = "クラスサンプル"
        Me.cmbClassSample.DisplayMember = "クラスサンプル"
        ' DataSource is set after ValueMember and DisplayMember, and the change handler ignores
        ' events while DataSource is still Nothing.
        Me.cmbClassSample.DataSource = dtCombo
    End Sub

    Private Sub cmbClassSample_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbClassSample.SelectedValueChanged
        If Me.cmbClassSample.DataSource Is Nothing Then
            Return
        End If
        Dim bs As BindingSource = CType(Me.dgvClassSampleIndividual.DataSource, BindingSource)
        ' Single quotes are doubled so the value stays one string literal in the filter
        ' expression; for example A'B gives クラスサンプル = 'A''B'.
        bs.Filter = "クラスサンプル = '" & Me.cmbClassSample.SelectedValue.ToString().Replace("'", "''") & "'"

        ' The team grid gets the same filter, so both grids always show the same sample.
        bs = CType(Me.dgvClassSampleTeam.DataSource, BindingSource)
        bs.Filter = "クラスサンプル = '" & Me.cmbClassSample.SelectedValue.ToString().Replace("'", "''") & "'"

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim queries As New List(Of String)

        queries.Add("DELETE FROM クラスマスタ")
        queries.Add("DELETE FROM クラスDB")
        ' The deletions run as their own batch before any class is inserted, so the new rows are
        ' not removed with the old ones.
        UpdateDatabase(queries)

        queries = New List(Of String)
        '個人
        For Each dgvr As DataGridViewRow In Me.dgvClassSampleIndividual.Rows
            ' Each class is inserted at once rather than batched, because its new identity is
            ' needed for the link rows built below.
            Dim newClassId As Integer = InsertAndGetIdentity("INSERT INTO クラスマスタ (クラス, 団体) VALUES ('" & dgvr.Cells("クラス").Value.ToString().Replace("'", "''") & "', FALSE)")
            ' The cell holds an inclusive range written as min-max; for example 3-5 adds links for
            ' IDs 3, 4 and 5. A value without a hyphen or with a non-numeric part throws here.
            Dim classSampleIds() As String = dgvr.Cells("クラス基準ID").Value.ToString().Split("-"c)
            Dim classSampleMinId As Integer = Integer.Parse(classSampleIds(0))
            Dim classSampleMaxId As Integer = Integer.Parse(classSampleIds(1))

            For classSampleId As Integer = classSampleMinId To classSampleMaxId
                queries.Add("INSERT INTO クラスDB (クラス基準ID, クラスID) VALUES (" & classSampleId & ", " & newClassId & ")")
            Next
        Next

        '団体
        For Each dgvr As DataGridViewRow In Me.dgvClassSampleTeam.Rows
            Dim newClassId As Integer = InsertAndGetIdentity("INSERT INTO クラスマスタ (クラス, 団体) VALUES ('" & dgvr.Cells("クラス").Value.ToString().Replace("'", "''") & "', TRUE)")
            Dim classSampleIds() As String = dgvr.Cells("クラス基準ID").Value.ToString().Split("-"c)
            Dim classSampleMinId As Integer = Integer.Parse(classSampleIds(0))
            Dim classSampleMaxId As Integer = Integer.Parse(classSampleIds(1))

            For classSampleId As Integer = classSampleMinId To classSampleMaxId
                queries.Add("INSERT INTO クラスDB (クラス基準ID, クラスID) VALUES (" & classSampleId & ", " & newClassId & ")")
            Next
        Next

        ' All link rows are written in one call, after every class they point to has been
        ' inserted.
        UpdateDatabase(queries)

        ' The OK result tells the caller that both tables were replaced.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Set DataGridView's Column Setting
    ''' </summary>
    Private Sub SetDataGridViewColumnClassSample()
        ' Only クラス and 対象 stay visible, with sorting disabled, and 対象 fills the remaining width.
        For Each dgvc As DataGridViewColumn In dgvClassSampleIndividual.Columns
            Select Case dgvc.Name
                Case "クラス"
                    dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.Width = 80
                    dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "対象"
                    dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    dgvc.Visible = False
            End Select
        Next

        ' The team grid gets the same column layout as the individual grid.
        For Each dgvc As DataGridViewColumn In dgvClassSampleTeam.Columns
            Select Case dgvc.Name
                Case "クラス"
                    dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.Width = 80
                    dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "対象"
                    dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    dgvc.Visible = False
            End Select
        Next
    End Sub

End Class
