''' <summary>
''' A dialog that lets the user choose a print type for one screen and saves it to the 印刷マスタ table.
''' The constructor's index picks the screen: 1 offers three column layouts and 2 offers two ranking
''' layouts. On load, selecting the only view entry fills the type list and selects the stored
''' setting, which then shows the matching preview picture and label. OK stores the chosen type
''' keyed by VIEW_LIST_INDEX(_ViewIndex).
''' </summary>
Public Class dlgSetupPrint

    ''' <summary>
    ''' Set only by the constructor; every handler acts only on the values 1 and 2.
    ''' </summary>
    Private _ViewIndex As Integer

    Public Sub New(ByVal index As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _ViewIndex = index
    End Sub

    Private Sub dlgSetupPrint_Load(sender As Object, e As EventArgs) Handles Me.Load

        If _ViewIndex = 1 Then '一覧表
            cmbView.Items.Add("プログラム")
        ElseIf _ViewIndex = 2 Then 'ランキング
            cmbView.Items.Add("ランキング")
        End If

        ' Moving from no selection to index 0 raises cmbView_SelectedIndexChanged, which fills
        ' cmbType.
        cmbView.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' The saved タイプ is cmbType's list position, so choosing "2列印刷" stores 1.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        '印刷設定テーブルの設定値を更新
        UpdateDatabase("UPDATE 印刷マスタ SET タイプ = " & cmbType.SelectedIndex & " WHERE 画面ID = " & VIEW_LIST_INDEX(_ViewIndex))

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click_1(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub cmbView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbView.SelectedIndexChanged
        Dim Setting As Object

        cmbType.Items.Clear()

        If _ViewIndex = 1 Then '一覧表

            cmbType.Items.Add("1列印刷")
            cmbType.Items.Add("2列印刷")
            cmbType.Items.Add("1列&2列印刷")

        ElseIf _ViewIndex = 2 Then 'ランキング

            cmbType.Items.Add("まとめて印刷")
            cmbType.Items.Add("性別・クラスごとに印刷")

        End If

        '現在の印刷設定
        Setting = GetValuefromSQL("SELECT タイプ FROM 印刷マスタ WHERE 画面ID = " & VIEW_LIST_INDEX(_ViewIndex))

        ' A NULL タイプ falls back to the first option.
        If Setting Is DBNull.Value Then Setting = 0

        If cmbType.Items.Count > 0 Then
            ' The stored number is used directly as the list position, matching what btnOK_Click
            ' saves, and this selection raises cmbType_SelectedIndexChanged.
            cmbType.SelectedIndex = CInt(Setting)
        End If

    End Sub

    Private Sub cmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbType.SelectedIndexChanged

        ' Everything is hidden first, so only the preview for the current selection stays visible.
        picProgram1.Visible = False
        picProgram2.Visible = False
        picProgram3.Visible = False
        lblProgram1.Visible = False
        lblProgram2.Visible = False
        lblProgram3.Visible = False

        picRanking1.Visible = False
        picRanking2.Visible = False
        lblRanking1.Visible = False
        lblRanking2.Visible = False

        If _ViewIndex = 1 Then '一覧表

            If cmbType.SelectedIndex = 0 Then
                picProgram1.Visible = True
                lblProgram1.Visible = True
            ElseIf cmbType.SelectedIndex = 1 Then
                picProgram2.Visible = True
                lblProgram2.Visible = True
            ElseIf cmbType.SelectedIndex = 2 Then
                picProgram3.Visible = True
                lblProgram3.Visible = True
            End If

        ElseIf _ViewIndex = 2 Then 'ランキング

            If cmbType.SelectedIndex = 0 Then
                picRanking1.Visible = True
                lblRanking1.Visible = True
            ElseIf cmbType.SelectedIndex = 1 Then
                picRanking2.Visible = True
                lblRanking2.Visible = True
            End If

        End If
    End Sub
End Class
