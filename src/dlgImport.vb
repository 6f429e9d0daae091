Imports System.IO
Imports System.Data.OleDb
Imports System.Threading

''' <summary>
''' Lets the user pick a CSV file, reads it through the Jet text driver into the shared DataTable
''' xTable, and shows it in dgvImport. On request it validates the data and writes it to the
''' database as individual entries, team entries, standard times or meet records. The constructor's
''' index (0, 7 or 8) and, for entries, the second header choose which. OpenFileThread runs on a
''' background thread once the form is shown, and btnImport_Click then starts one import thread.
''' Threads reach the form only through Me.Invoke on delegate-wrapped helpers. Each import collects
''' errors by CSV line, stops on any, and otherwise passes a list of SQL strings to UpdateDatabase.
''' </summary>
Public Class dlgImport

    ''' <summary>
    ''' Fixed name of the working copy made in DATABASE_PATH. The query below uses it as the table
    ''' name and schema.ini uses it as its section header, so both always agree.
    ''' </summary>
    Private Const IMPORT_FILE As String = "import_file_race_master.csv"

    ''' <summary>
    ''' Import mode from the constructor: 0 means an entry file, 7 standard times and 8 meet
    ''' records. Every mode-dependent branch in this class tests it.
    ''' </summary>
    Private intViewIndex As Integer

    ''' <summary>
    ''' Directory and name of the CSV. ShowdlgOpenFile sets them to the user's choice, and
    ''' OpenFileThread then points them at the working copy. Both stay unset when the open dialog is
    ''' cancelled.
    ''' </summary>
    Private xFilePath As String
    Private xFileName As String
    ''' <summary>
    ''' Parsed CSV shared by all threads. OpenFileThread builds it and adds the mode's working
    ''' columns, the import threads fill those columns and read the rest, and SetdgvImport shows a
    ''' copy of it.
    ''' </summary>
    Private xTable As DataTable
    ''' <summary>
    ''' Lets dlgImport_FormClosing allow a user close. FormClose, btnCancel_Click and a cancelled
    ''' open dialog each set it just before they close the form.
    ''' </summary>
    Private EndFlag As Boolean = False
    ''' <summary>
    ''' Current background thread. It is first the file reader started on Shown, then the import
    ''' worker started by btnImport_Click, and btnCancel_Click aborts whichever is current.
    ''' </summary>
    Private ImportThread As Thread

    ''' <summary>
    ''' index becomes intViewIndex and fixes the mode for the form's whole life.
    ''' </summary>
    Public Sub New(ByVal index As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        intViewIndex = index
    End Sub

    Private Sub dlgImport_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        dgvImport.RowIndexPaint = False
    End Sub

    Private Sub dlgImport_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' Only entry files get this warning, because their layout is later recognised just by the
        ' second column's header.
        If intViewIndex = 0 Then
            Dim strMsg As String = My.Application.Info.ProductName & " で作成されたエントリーファイルのみインポートが可能です。"
            strMsg &= "その他のファイルをインポートしないようご注意ください。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' Reading starts as soon as the form is visible, so the open dialog comes first. As a
        ' background thread it does not keep the process alive on exit.
        ImportThread = New Thread(AddressOf OpenFileThread)
        ImportThread.IsBackground = True
        ImportThread.Start()
    End Sub

    Private Sub dlgImport_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Calls to Close from code arrive here too, which is why FormClose and btnCancel_Click set
        ' EndFlag before calling it. Without EndFlag, a close by the user is refused while work
        ' may still be running.
        If e.CloseReason = CloseReason.UserClosing And EndFlag = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub dlgImport_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        MyBase.Dispose()
    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImport.Click
        btnImport.Enabled = False

        ' The worker depends on the mode and, for entry files, on the second header: 氏名 means one
        ' swimmer per row and 競技 means one team entry per row.
        If intViewIndex = 0 Then        'エントリーデータ

            If xTable.Columns.Item(1).ColumnName = "氏名" Then
                ImportThread = New Thread(AddressOf ImportIndividualFileThread)
            ElseIf xTable.Columns.Item(1).ColumnName = "競技" Then
                ImportThread = New Thread(AddressOf ImportTeamFileThread)
            Else
                ' No worker is started and btnImport stays disabled, so Cancel is the only way on.
                MessageBox.Show("このファイルは " & My.Application.Info.ProductName & " でインポート可能なファイルではありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

        ElseIf intViewIndex = 7 Then    '標準記録

            ImportThread = New Thread(AddressOf ImportStandardFileThread)

        ElseIf intViewIndex = 8 Then   '大会記録

            ImportThread = New Thread(AddressOf ImportRecordFileThread)

        End If

        ImportThread.IsBackground = True
        ImportThread.Start()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' EndFlag is raised first so that the Close below passes dlgImport_FormClosing. Abort
        ' stops whichever thread ImportThread currently holds.
        EndFlag = True
        ImportThread.Abort()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dgvImport_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles dgvImport.CellPainting
        ' Only row-header cells, which have column index -1, are drawn here; all other cells keep
        ' default painting.
        If e.ColumnIndex >= 0 Then Exit Sub

        ' Background and borders are painted first so the number can be drawn over them.
        e.Paint(e.ClipBounds, DataGridViewPaintParts.All)

        Dim rect As Rectangle = e.CellBounds
        rect.Inflate(-2, -2)

        TextRenderer.DrawText(e.Graphics,
                    (e.RowIndex + 2).ToString(),
                    e.CellStyle.Font,
                    rect,
                    e.CellStyle.ForeColor,
                    TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)

        ' Handled stops the grid from painting the cell again over the custom number.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Runs on the background thread from dlgImport_Shown. It asks for a file on the UI thread,
    ''' copies it, reads it, trims trailing blank rows, adds the mode's working columns, normalises
    ''' dates, and only then fills the grid and enables the buttons.
    ''' </summary>
    Private Sub OpenFileThread()
        Dim ShowdlgOpenFileThread As New ShowdlgOpenFileDelegate(AddressOf ShowdlgOpenFile)
        Dim SetdgvImportThread As New ShowdlgOpenFileDelegate(AddressOf SetdgvImport)
        Dim ResetpbInfoThread As New ResetpbInfoDelegate(AddressOf ResetpbInfo)
        Dim UpdatepbInfoThread As New UpdatepbInfoDelegate(AddressOf UpdatepbInfo)
        Dim SetButtonEnabledThread As New SetButtonEnabledDelegate(AddressOf SetButtonEnabled)
        Dim FormCloseThread As New FormCloseDelegate(AddressOf FormClose)

        ' Invoke blocks until ShowdlgOpenFile returns, so xFilePath is settled before the test
        ' below.
        Me.Invoke(ShowdlgOpenFileThread)

        ' A cancelled dialog leaves xFilePath as Nothing, which VB string equality treats as equal
        ' to an empty string. The form is already closing by then.
        If xFilePath = "" Then
            Exit Sub
        End If

        'オリジナルファイルより、コピーファイルを作成する
        If File.Exists(DATABASE_PATH & "\" & IMPORT_FILE) Then
            ' A copy left by an earlier run is removed first because File.Copy without the
            ' overwrite flag fails on an existing target.
            File.Delete(DATABASE_PATH & "\" & IMPORT_FILE)
        End If
        ' A file that cannot be read (e.g. still open in another program) is reported as the read errors below are.
        Try
            File.Copy(xFilePath & "\" & xFileName, DATABASE_PATH & "\" & IMPORT_FILE)
        Catch ex As Exception
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End Try

        'コピーしたファイルを対象とする
        xFilePath = DATABASE_PATH
        xFileName = IMPORT_FILE

        'ファイル属性を隠し属性とする
        Dim intAttributes As FileAttributes = File.GetAttributes(xFilePath & "\" & xFileName)
        ' Hidden is added to the existing attributes, and the Finally block below deletes the copy
        ' again.
        File.SetAttributes(xFilePath & "\" & xFileName, intAttributes Or FileAttributes.Hidden)

        ' Both buttons stay off while the file is read, so neither import nor cancel can start
        ' against a half-built xTable.
        Me.Invoke(SetButtonEnabledThread, False)

        Dim strMsg As String
        Dim sr As StreamReader               'csvファイルをStreamReaderオブジェクトとして取得する
        Dim ReadLine As String               'csvファイルの各行の値を格納する変数
        Dim Column() As String                'csvファイルの各行の値を分解して格納する変数

        Try
            Using conCSV As New OleDbConnection           'Connectionオブジェクトを作成する
                Using comCSV As OleDbCommand = conCSV.CreateCommand()         'Commandオブジェクトを作成する
                    Using adapter As New OleDbDataAdapter(comCSV)       'Adapterオブジェクトを作成する
                        '接続文字列の設定
                        conCSV.ConnectionString =
                            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & xFilePath &
                            ";Extended Properties=""text;HDR=Yes;FMT=Delimited"""

                        'SQL文の設定
                        comCSV.CommandText =
                            "SELECT * FROM [" & xFileName & "]"

                        'ファイルを開く
                        sr = New StreamReader(xFilePath & "\" & xFileName, System.Text.Encoding.Default)
                        '1行目を取得&列ヘッダーに変換
                        ReadLine = sr.ReadLine
                        ' The header line is split on plain commas. The pieces give the number of
                        ' columns declared in schema.ini and, after Fill, the names given to those
                        ' columns. An empty file makes ReadLine return Nothing, and the Split then
                        ' fails into the Catch below.
                        Column = ReadLine.Split(","c)

                        'schema.iniファイルを書き込む
                        strMsg = "[" & xFileName & "]" & vbCrLf & "ColNameHeader=True" & vbCrLf & "Format=CSVDelimited" & vbCrLf
                        For i = 0 To Column.Length - 1
                            strMsg &= "Col" & (i + 1).ToString & "=C" & (i + 1).ToString & " Char" & vbCrLf
                        Next

                        ' The file is written beside the copy, in the directory used as the data
                        ' source, and before Fill so the driver can apply it; the header reader is
                        ' closed right after.
                        File.WriteAllText(xFilePath & "\schema.ini", strMsg)
                        sr.Close()

                        xTable = New DataTable          'DataTableオブジェクトを作成する
                        adapter.Fill(xTable)     'CSVファイルのデータをDataTableに読み込む

                        ' Columns are renamed from C1 and so on back to the header text, so all
                        ' later code can address them by their Japanese names.
                        For i = 0 To Column.Length - 1
                            xTable.Columns(i).ColumnName = Column(i)
                        Next

                        'エラーチェック（ファイル末尾）
                        For Each Row As DataRow In xTable.Rows
                            strMsg = ""
                            For i = 0 To xTable.Columns.Count - 1
                                strMsg &= Convert.ToString(Row(i))
                            Next

                            If strMsg <> "" Then
                                'データ行あった場合
                                Continue For
                            Else
                                'データ行なかった場合
                                Dim index As Integer = xTable.Rows.IndexOf(Row)
                                ' Deleting from the end keeps the remaining indices valid. Delete
                                ' only marks rows, and the loop leaves with Exit For right after.
                                For i = (xTable.Rows.Count - 1) To index Step -1
                                    xTable.Rows(i).Delete()
                                Next
                                Exit For
                            End If
                        Next
                        ' AcceptChanges removes the marked rows, so Rows.Count and IndexOf later
                        ' see only the kept rows.
                        xTable.AcceptChanges()
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Any read failure, the empty file included, is shown and the dialog closes with
            ' Cancel. Exit Sub still runs the Finally block first.
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        Finally
            ' This runs on success, failure and the Exit Sub above alike, so neither schema.ini
            ' nor the working copy is left in DATABASE_PATH.
            File.Delete(xFilePath & "\schema.ini")

            'コピーしたファイルを消去
            If File.Exists(DATABASE_PATH & "\" & IMPORT_FILE) Then
                File.Delete(DATABASE_PATH & "\" & IMPORT_FILE)
            End If
        End Try

        ' Working columns are added after Fill to hold IDs and derived values that the import
        ' threads fill. Optional columns such as 特別資格 or 備考 are kept from the file when present
        ' and start empty otherwise.
        If intViewIndex = 0 Then
            If xTable.Columns.Item(1).ColumnName = "氏名" Then
                xTable.Columns.Add("性別ID", GetType(Integer))
                xTable.Columns.Add("選手ID", GetType(Integer))
                xTable.Columns.Add("所属ID", GetType(Integer))
                xTable.Columns.Add("年齢", GetType(String))
                xTable.Columns.Add("学年ID", GetType(Integer))
                xTable.Columns.Add("クラスID", GetType(Integer))
                If xTable.Columns.Contains("特別資格") = False Then
                    xTable.Columns.Add("特別資格", GetType(String))
                End If
                If xTable.Columns.Contains("備考") = False Then
                    xTable.Columns.Add("備考", GetType(String))
                End If
            ElseIf xTable.Columns.Item(1).ColumnName = "競技" Then
                Dim intGroupCount As Integer
                xTable.Columns.Add("所属ID", GetType(Integer))
                xTable.Columns.Add("競技ID", GetType(Integer))
                ' The number of leg columns is the largest 順序 among events joined to 団体種目DB. A
                ' maximum of 4 adds columns 1 to 4, which ImportTeamFileThread pairs with 第1泳者 to
                ' 第4泳者 and fills with swimmer IDs.
                intGroupCount = CInt(GetValuefromSQL("SELECT MAX(順序) FROM 開催種目DB S INNER JOIN 団体種目DB T ON T.種目ID = S.種目ID"))
                For i = 1 To intGroupCount
                    xTable.Columns.Add(i.ToString, GetType(Integer))
                Next
            End If
        ElseIf intViewIndex = 7 Then
            xTable.Columns.Add("性別ID", GetType(Integer))
            xTable.Columns.Add("種目ID", GetType(Integer))
        ElseIf intViewIndex = 8 Then
            xTable.Columns.Add("性別ID", GetType(Integer))
            xTable.Columns.Add("種目ID", GetType(Integer))
            xTable.Columns.Add("クラスID", GetType(Integer))
            ' Missing record columns are created so that ImportRecordFileThread can read each one
            ' by name and write NULL for it.
            If xTable.Columns.Contains("氏名") = False Then
                xTable.Columns.Add("氏名", GetType(String))
            End If
            If xTable.Columns.Contains("所属") = False Then
                xTable.Columns.Add("所属", GetType(String))
            End If
            If xTable.Columns.Contains("大会") = False Then
                xTable.Columns.Add("大会", GetType(String))
            End If
            If xTable.Columns.Contains("日付") = False Then
                xTable.Columns.Add("日付", GetType(Date))
            End If
            If xTable.Columns.Contains("会場") = False Then
                xTable.Columns.Add("会場", GetType(String))
            End If
            If xTable.Columns.Contains("備考") = False Then
                xTable.Columns.Add("備考", GetType(String))
            End If
        End If

        strMsg = "変換中..."
        ' The progress bar is sized by row count for the date pass below.
        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        ' Any column named 生年月日 or 日付 is rewritten in place: parsable text becomes yyyy/MM/dd, and
        ' anything else, blanks included, becomes DBNull. The birthdate check in
        ' ImportIndividualFileThread relies on this, because it tests for DBNull rather than for
        ' an empty string.
        For ColumnIndex = 0 To xTable.Columns.Count - 1
            If xTable.Columns(ColumnIndex).ColumnName = "生年月日" OrElse
                xTable.Columns(ColumnIndex).ColumnName = "日付" Then
                For Each Row As DataRow In xTable.Rows
                    Dim TempDate As Date
                    If Date.TryParse(Row.Item(ColumnIndex).ToString, TempDate) = True Then
                        ' Date.TryParse uses the current culture, so which inputs count as dates
                        ' follows the machine's settings.
                        Row.Item(ColumnIndex) = TempDate.ToString("yyyy/MM/dd")
                    Else
                        Row.Item(ColumnIndex) = DBNull.Value
                    End If
                    Me.Invoke(UpdatepbInfoThread, strMsg)
                Next
            End If
        Next

        ' The bar is cleared, the grid filled and the buttons re-enabled only once xTable is
        ' complete.
        Me.Invoke(ResetpbInfoThread, "", 0)
        Me.Invoke(SetdgvImportThread)
        Me.Invoke(SetButtonEnabledThread, True)
    End Sub

    ''' <summary>
    ''' Shows the error table modally over this form. Because it is called through Invoke, the
    ''' worker waits until the user closes it and only then runs FormClose.
    ''' </summary>
    Public Delegate Sub ShowdlgImportInfoDelegate(ByVal Table As DataTable)
    Private Sub ShowdlgImportInfo(ByVal Table As DataTable)
        Dim dlgImportInfo As dlgImportInfo = New dlgImportInfo(Table)
        dlgImportInfo.ShowDialog(Me)
    End Sub

    Public Delegate Sub FormCloseDelegate(ByVal DialogResult As DialogResult)
    ''' <summary>
    ''' EndFlag is set before Close so that dlgImport_FormClosing does not cancel it. The value
    ''' passed in becomes the form's DialogResult.
    ''' </summary>
    Private Sub FormClose(ByVal DialogResult As DialogResult)
        EndFlag = True
        Me.DialogResult = DialogResult
        Me.Close()
    End Sub

    Public Delegate Sub ShowdlgOpenFileDelegate()
    ''' <summary>
    ''' Runs on the UI thread through Invoke from OpenFileThread.
    ''' </summary>
    Private Sub ShowdlgOpenFile()
        'OpenFileDialogクラスのインスタンスを作成
        Dim ofd As New OpenFileDialog()

        'はじめのパスを指定する
        ofd.InitialDirectory = Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        ofd.Filter = "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        'フィルタインデックスを1に設定
        ofd.FilterIndex = 1

        'タイトルを設定する
        ofd.Title = "ファイルを開く"
        'ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
        ofd.RestoreDirectory = True
        'ファイルが存在しないときは警告を表示する
        ofd.CheckFileExists = True
        'パスが存在しないときは警告を表示する
        ofd.CheckPathExists = True

        ' On Cancel the form closes here and xFilePath stays unset, which OpenFileThread takes as
        ' the signal to stop.
        If ofd.ShowDialog() = DialogResult.Cancel Then
            EndFlag = True
            Me.Close()
            Exit Sub
        End If

        ' Path and name are kept apart because the connection needs the directory and the query
        ' needs the file name; OpenFileThread rejoins them for the copy.
        xFilePath = Path.GetDirectoryName(ofd.FileName)
        xFileName = Path.GetFileName(ofd.FileName)
    End Sub

    Public Delegate Sub SetdgvImportDelegate()
    Private Sub SetdgvImport()
        'インポート中のスレッドが xTable に書き込むので、グリッドにはその写しを表示する
        dgvImport.DataSource = xTable.Copy

        ' The column layout follows the same mode and header test as btnImport_Click, applied to
        ' the columns that DataSource just generated.
        If intViewIndex = 0 Then        'エントリーデータ
            If xTable.Columns.Item(1).ColumnName = "氏名" Then
                SetDataGridViewColumnImportIndividual()
            ElseIf xTable.Columns.Item(1).ColumnName = "競技" Then
                SetDataGridViewColumnImportTeam()
            End If
        ElseIf intViewIndex = 7 Then    '標準記録
            SetDataGridViewColumnImportStandard()
        ElseIf intViewIndex = 8 Then   '大会記録
            SetDataGridViewColumnImportRecord()
        End If
    End Sub

    ''' <summary>
    ''' Validates and imports an entry file with one swimmer per row, where every column outside the
    ''' fixed list is an event holding entry times. Each check phase appends to ErrTable with the
    ''' CSV line. If anything was found, the table is shown and the form closes with Cancel before
    ''' anything is written.
    ''' </summary>
    Private Sub ImportIndividualFileThread()
        Dim ResetpbInfoThread As New ResetpbInfoDelegate(AddressOf ResetpbInfo)
        Dim UpdatepbInfoThread As New UpdatepbInfoDelegate(AddressOf UpdatepbInfo)
        Dim ShowdlgImportInfoThread As New ShowdlgImportInfoDelegate(AddressOf ShowdlgImportInfo)
        Dim FormCloseThread As New FormCloseDelegate(AddressOf FormClose)
        Dim ErrTable As New DataTable
        ErrTable.Columns.Add("エラー", GetType(String))
        ErrTable.Columns.Add("内容", GetType(String))

        Dim strMsg As String = "データチェック中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Columns.Count.ToString & " )", xTable.Columns.Count)

        For i = 0 To xTable.Columns.Count - 1
            If {"氏名", "ﾌﾘｶﾞﾅ", "性別",
                "生年月日", "所属",
                "性別ID", "選手ID", "所属ID",
                "年齢", "学年ID", "クラスID",
                "特別資格", "備考"}.Contains(xTable.Columns(i).ColumnName) Then Continue For

            Dim obj As Object = GetValuefromSQL("SELECT 種目ID FROM 種目マスタ WHERE 種目 = '" & _
                                                EscapeSQL(xTable.Columns(i).ColumnName) & "'")
            If obj = Nothing Then
                ErrTable.Rows.Add("1行目", "登録されていない種目です。（" & _
                                  xTable.Columns(i).ColumnName & "）")
            End If

            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        strMsg = "データチェック中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        Dim strSQL As String
        ' Age, grade and class are all computed against the single 基準日 read from 大会マスタ, not
        ' against today.
        Dim dteBase As Date = CDate(GetValuefromSQL("SELECT 基準日 FROM 大会マスタ"))
        For Each Row As DataRow In xTable.Rows
            '氏名の必須チェック
            If Row("氏名").ToString = "" Then
                ' Line numbers add 1 for the zero-based index and 1 for the header line, so row
                ' index 0 is reported as 2行目, matching the grid's row header.
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "氏名は必須入力項目です。")
            End If

            'ﾌﾘｶﾞﾅの必須チェック
            If Row("ﾌﾘｶﾞﾅ").ToString = "" Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "ﾌﾘｶﾞﾅは必須入力項目です。")
            End If

            '生年月日の必須チェック、年齢、学年、クラス列作成
            If Row("生年月日") Is DBNull.Value Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "生年月日は必須入力項目です。")
            Else
                Row("年齢") = GetAge(CDate(Row("生年月日")), dteBase)
                Row("学年ID") = GetGrade(CDate(Row("生年月日")), dteBase)
                Row("クラスID") = GetClass(CDate(Row("生年月日")), dteBase, "")
            End If

            '所属のチェック、所属ID取得
            Dim strID As String = CStr(GetValuefromSQL("SELECT 所属ID FROM 所属マスタ WHERE 所属 = '" & _
                                                       EscapeSQL(Row("所属")) & "'"))
            ' An unknown affiliation is not an error: 所属ID becomes -1 here, and the import phase
            ' creates the affiliation.
            If strID = "" Then
                Row("所属ID") = -1
            Else
                Row("所属ID") = strID
            End If

            '性別のチェック、性別ID取得
            strID = CStr(GetValuefromSQL("SELECT 性別ID FROM 性別マスタ WHERE 性別 = '" &
                                        EscapeSQL(Row("性別")) & "'"))
            If strID = "" Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "性別が登録されていません。（" & Row("性別") & "）")
            Else
                Row("性別ID") = strID
            End If

            '特別資格のチェック（OP 以外は個人のクラス名。取り込みでクラスIDに変える）
            If Row("特別資格").ToString <> "" AndAlso Row("特別資格").ToString <> "OP" AndAlso _
                GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE 団体 = FALSE AND クラス = '" & EscapeSQL(Row("特別資格")) & "'") Is Nothing Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "特別資格が登録されていません。（" & Row("特別資格") & "）")
            End If

            'データチェック　同じ選手が登録されていないか（性別・生年月日の誤りは上で記録済み。空のままでは SQL にならない）
            strID = If(Row("性別ID") Is DBNull.Value OrElse Row("生年月日") Is DBNull.Value, "", CStr(GetValuefromSQL("SELECT 選手ID FROM 選手マスタ WHERE 氏名 = '" & EscapeSQL(Row("氏名")) & _
                "' AND ﾌﾘｶﾞﾅ = '" & EscapeSQL(Row("ﾌﾘｶﾞﾅ")) & "' AND 生年月日 = #" & _
                Row("生年月日") & "# AND 性別ID = " & Row("性別ID") & _
                " AND 所属ID = " & Row("所属ID") & "")))
            ' -1 marks a swimmer not yet in 選手マスタ. The database duplicate phase compares this
            ' value against existing 選手ID values.
            If strID = "" Then
                Row("選手ID") = -1
            Else
                Row("選手ID") = strID
            End If

            '種目の変換
            For ColumnIndex = 0 To xTable.Columns.Count - 1

                If {"氏名", "ﾌﾘｶﾞﾅ", "性別",
                    "生年月日", "所属",
                    "性別ID", "選手ID", "所属ID",
                    "年齢", "学年ID", "クラスID",
                    "特別資格", "備考"}.Contains(xTable.Columns(ColumnIndex).ColumnName) Then Continue For

                ' A blank time cell means no entry in that event and is skipped here and in every
                ' later phase.
                If Row(ColumnIndex) Is DBNull.Value Then Continue For

                '記録をDB登録用に変換
                Dim strRecord As String = CStr(GetDatabaseValue(Row(ColumnIndex), "記録", True))

                '記録が数値化チェック
                Dim time As Single = 0
                ' The stored form returned by GetDatabaseValue with kind 記録 must parse as a
                ' Single.
                If Single.TryParse(strRecord, time) = False Then
                    ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                                  "エントリータイムが数値として読み取れませんでした。")
                End If
            Next

            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        ' First gate: header, required-field, lookup and time errors stop the import here.
        If ErrTable.Rows.Count <> 0 Then
            Me.Invoke(ShowdlgImportInfoThread, ErrTable)
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End If

        strMsg = "開催クラスチェック中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        For Each Row As DataRow In xTable.Rows
            For ColumnIndex = 0 To xTable.Columns.Count - 1

                If {"氏名", "ﾌﾘｶﾞﾅ", "性別",
                        "生年月日", "所属",
                        "性別ID", "選手ID", "所属ID",
                        "年齢", "学年ID", "クラスID",
                        "特別資格", "備考"}.Contains(xTable.Columns(ColumnIndex).ColumnName) Then Continue For

                If Row(ColumnIndex) Is DBNull.Value Then Continue For

                'エントリータイムが数値として読み取れるかチェック
                If GetDatabaseValue(Row(ColumnIndex), "エントリー", True) = "" Then
                    ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "エントリータイムが数値として読み取れませんでした。（" &
                                  Row(ColumnIndex) & "）")
                End If
            Next

            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        If ErrTable.Rows.Count <> 0 Then
            Me.Invoke(ShowdlgImportInfoThread, ErrTable)
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End If

        strMsg = "データ重複確認中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        ' A copy is searched so Select never works on the table being enumerated. Its row indices
        ' match xTable's because no rows change in between.
        Dim CopyTable As DataTable = xTable.Copy
        For Each Row As DataRow In xTable.Rows
            'インポートデータ内での重複チェック
            Dim SelectedRows() As DataRow
            ' A duplicate is the same name, kana, birthdate text, sex ID and affiliation name.
            ' Each pair is reported once, from the earlier row. With matches at indices 2 and 5,
            ' index 2 reports 4行目 against 7 行目, and index 5 reports nothing since no match lies
            ' after it.
            SelectedRows = CopyTable.Select("氏名 = '" & EscapeSQL(Row("氏名")) & _
                                            "' AND ﾌﾘｶﾞﾅ = '" & EscapeSQL(Row("ﾌﾘｶﾞﾅ")) & _
                                            "' AND 生年月日 = #" & Row("生年月日").ToString & _
                                            "# AND 性別ID = " & Row("性別ID").ToString & _
                                            " AND 所属 = '" & EscapeSQL(Row("所属")) & "'")
            If SelectedRows.Length > 1 Then
                For Each SameRows As DataRow In SelectedRows
                    If xTable.Rows.IndexOf(Row) < CopyTable.Rows.IndexOf(SameRows) Then
                        ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                          (CopyTable.Rows.IndexOf(SameRows) + 1 + 1).ToString & " 行目と重複しています。（" & _
                                          Row("氏名").ToString & "）")
                    End If
                Next
            End If
            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        ' In-file duplicate errors are held until this phase has also run, so both sets appear in
        ' one list at the next gate.
        strMsg = "データベース重複確認中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        Dim ComparisonTable As DataTable
        ' Existing records are loaded once together with their event through 競技DB, so each entry
        ' is compared in memory by swimmer ID and event ID.
        ComparisonTable = GetTableFromSQL("SELECT R.記録ID, R.選手ID, R.競技ID, E.種目ID " &
                                          "FROM 記録DB R LEFT JOIN 競技DB E ON R.競技ID = E.競技ID")
        For Each Row As DataRow In xTable.Rows
            'データベースとの重複チェック
            For ColumnIndex = 0 To xTable.Columns.Count - 1
                If {"氏名", "ﾌﾘｶﾞﾅ", "性別",
                    "生年月日", "所属",
                    "性別ID", "選手ID", "所属ID",
                    "年齢", "学年ID", "クラスID",
                    "特別資格", "備考"}.Contains(xTable.Columns(ColumnIndex).ColumnName) Then Continue For
                If Row(ColumnIndex) Is DBNull.Value Then Continue For

                '同じ人が違う競技に同じ種目でエントリーされていないかチェック
                Dim strID As String = CStr(GetValuefromSQL("SELECT 種目ID FROM 種目マスタ WHERE 種目 = '" & _
                                                       EscapeSQL(xTable.Columns(ColumnIndex).ColumnName) & "'"))
                ' Any existing record for this swimmer in the same event conflicts, whatever its
                ' race or class.
                Dim SelectedRows() As DataRow = ComparisonTable.Select(
                    "選手ID = " & Row("選手ID").ToString & " AND 種目ID = " & strID)
                If SelectedRows.Length >= 1 Then
                    ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                            "エントリーは既に登録されています。（" & _
                                            Row("氏名").ToString & ", " & xTable.Columns(ColumnIndex).ColumnName & "）")
                End If
            Next
            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        If ErrTable.Rows.Count <> 0 Then
            Me.Invoke(ShowdlgImportInfoThread, ErrTable)
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End If

        strMsg = "インポート中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        ' Statements are collected in order and handed to UpdateDatabase together at the end.
        Dim alstrSQL As New List(Of String)

        For Each Row As DataRow In xTable.Rows
            'すでに、所属が登録されていないかチェックし、されていない場合登録する
            Dim strID As String = CStr(GetValuefromSQL("SELECT 所属ID FROM 所属マスタ WHERE 所属 = '" & _
                                                       EscapeSQL(Row("所属")) & "'"))
            ' A missing affiliation is inserted at once through InsertAndGetIdentity instead of
            ' being queued, and its result becomes this row's 所属ID. Later rows with the same name
            ' run the SELECT above first.
            If strID = "" Then
                strID = CStr(InsertAndGetIdentity("INSERT INTO 所属マスタ (所属) VALUES ('" & _
                                                          EscapeSQL(Row("所属")) & "')"))
            End If
            Row("所属ID") = strID

            'すでに、選手が登録されていないかチェックし、されていない場合登録する
            If GetValuefromSQL("SELECT 選手ID FROM 選手マスタ WHERE 氏名 = '" & EscapeSQL(Row("氏名")) & _
                "' AND ﾌﾘｶﾞﾅ = '" & EscapeSQL(Row("ﾌﾘｶﾞﾅ")) & "' AND 生年月日 = #" & _
                Row("生年月日").ToString & "# AND 性別ID = " & Row("性別ID").ToString & " AND 所属ID = " & _
                Row("所属ID").ToString) Is Nothing Then
                ' Optional values default to the SQL keyword NULL and are quoted only when
                ' present, so blank cells become NULL rather than empty strings.
                Dim strGrade As String = "NULL"
                If Row("学年ID").ToString <> "" Then strGrade = Row("学年ID").ToString
                Dim strClass As String = "NULL"
                If Row("クラスID").ToString <> "" Then strClass = Row("クラスID").ToString
                Dim strQualification As String = "NULL"
                If Row("特別資格").ToString <> "" Then strQualification = "'" & EscapeSQL(Row("特別資格")) & "'"
                Dim strMemo As String = "NULL"
                If Row("備考").ToString <> "" Then strMemo = "'" & EscapeSQL(Row("備考")) & "'"
                strSQL = "INSERT INTO 選手マスタ (氏名, ﾌﾘｶﾞﾅ, 生年月日, 性別ID, 所属ID, 年齢, 学年ID, クラスID, 特別資格, 備考) VALUES ('"
                strSQL = strSQL & EscapeSQL(Row("氏名")) & "', '" & EscapeSQL(Row("ﾌﾘｶﾞﾅ")) & "', #" & _
                    Row("生年月日").ToString & "#, " & Row("性別ID").ToString & ", " & _
                    Row("所属ID").ToString & ", '" & _
                    EscapeSQL(Row("年齢")) & "', " & strGrade & ", " & strClass & ", " & strQualification & ", " & strMemo & ")"
                alstrSQL.Add(strSQL)
                ErrTable.Rows.Add("選手", Row("氏名").ToString & ", " & Row("ﾌﾘｶﾞﾅ").ToString & _
                                  ", " & Row("生年月日").ToString & ", " & Row("性別").ToString & _
                                  ", " & Row("所属").ToString)
            End If

            'エントリータイムの変換
            For ColumnIndex = 0 To xTable.Columns.Count - 1
                If {"氏名", "ﾌﾘｶﾞﾅ", "性別",
                    "生年月日", "所属",
                    "性別ID", "選手ID", "所属ID",
                    "年齢", "学年ID", "クラスID",
                    "特別資格", "備考"}.Contains(xTable.Columns(ColumnIndex).ColumnName) Then Continue For
                If Row(ColumnIndex) Is DBNull.Value Then Continue For

                '種目ID取得
                Dim strNo As String = CStr(GetValuefromSQL("SELECT 種目ID FROM 種目マスタ WHERE 種目 = '" &
                                                       EscapeSQL(xTable.Columns(ColumnIndex).ColumnName) & "'"))
                ' Distance comes from the event's 距離マスタ entry and is stored with each entry.
                Dim strDist As String = CStr(GetValuefromSQL("SELECT 距離 FROM 種目マスタ S LEFT JOIN 距離マスタ D ON S.距離ID = D.距離ID WHERE 種目ID = " & strNo))

                ' The race search narrows by the swimmer's age class. A special qualification
                ' other than OP replaces that with the named non-team class.
                Dim strClass As String = ""
                If Row("クラスID").ToString <> "" Then
                    '所属年齢クラスがある場合
                    strClass = " AND クラスID = " & Row("クラスID").ToString
                End If

                If Row("特別資格").ToString <> "" AndAlso Row("特別資格").ToString <> "OP" Then
                    '特別資格などのクラスがある場合
                    strClass = " AND クラスID = " & GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE 団体 = FALSE AND クラス = '" & _
                                                                   EscapeSQL(Row("特別資格")) & "'")
                End If

                '記録をレースマスタIDに変換
                Dim varId As Object = GetValuefromSQL(
                    "SELECT 競技ID FROM 競技DB WHERE 種目ID = " & strNo & " AND 性別ID IN (" & Row("性別ID") & ", 3)" & strClass & " ORDER BY レースID")
                ' When no race has the swimmer's class, the class ladder of the event's races is
                ' used to pick one.
                If varId Is Nothing Then
                    '決勝が無ければ予選を検索
                    strSQL = "SELECT D.クラス基準ID, B.クラス基準, B.クラスカテゴリID, D.クラスID, C.クラス FROM ((クラスDB D LEFT JOIN クラスマスタ C ON C.クラスID = D.クラスID) "
                    strSQL &= "LEFT JOIN クラス基準DB B ON B.クラス基準ID = D.クラス基準ID) WHERE D.クラスID IN (SELECT クラスID FROM 競技DB "
                    strSQL &= "WHERE 種目ID = " & strNo & " AND 性別ID IN (" & Row("性別ID") & ", 3)) ORDER BY D.クラス基準ID"
                    Dim tblClass As DataTable = GetTableFromSQL(strSQL)
                    ' No race of this event for the swimmer's sex: the import fails as when no race is found below.
                    If tblClass.Rows.Count = 0 Then
                        Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("エントリーのインポートに失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
                        Me.Invoke(FormCloseThread, DialogResult.OK)
                        Exit Sub
                    End If
                    ' The threshold is the クラス基準 of the middle ladder row by integer division: 5
                    ' rows give 5 \ 2 = 2, the third row. For age ladders (category 1) the 歳
                    ' suffix is stripped, so 12歳 gives 12. Otherwise the threshold is its position
                    ' in LIST_GRADE.
                    Dim strClassID As String = CStr(tblClass.Rows.Item((tblClass.Rows.Count \ 2)).Item("クラス基準"))
                    Dim AgeOrGrade As Integer = 0

                    If tblClass.Rows(0)("クラスカテゴリID") = 1 Then
                        '年齢
                        AgeOrGrade = Integer.Parse(strClassID.Replace("歳", ""))
                    Else
                        '学年
                        For i = 0 To LIST_GRADE.Count - 1
                            If CStr(strClassID) = LIST_GRADE.Item(i) Then
                                AgeOrGrade = i
                                Exit For
                            End If
                        Next
                    End If

                    ' 学年のクラスは学年の位置（LIST_GRADE の添字 = 学年ID - 1）同士で比べる
                    If AgeOrGrade > If(tblClass.Rows(0)("クラスカテゴリID") = 1, Row("年齢"), Row("学年ID") - 1) Then
                        '年齢が予選の対象クラスに達していない場合、勝ち上がりの対象クラスを予選と決勝の境界クラスとする。
                        strClassID = CStr(tblClass.Rows(0)("クラスID"))
                    Else
                        '年齢が予選の対象クラスにあってる場合、決勝の対象クラスを予選と決勝の境界クラスとする。
                        strClassID = CStr(tblClass.Rows((tblClass.Rows.Count - 1))("クラスID"))
                    End If

                    varId = GetValuefromSQL("SELECT 競技ID FROM 競技DB WHERE 種目ID = " & strNo & " AND 性別ID = " & _
                                            Row("性別ID") & " AND クラスID = " & _
                                            strClassID & " ORDER BY レースID")
                End If

                '記録をDB登録用に変換
                Dim strRecord As String = CStr(GetDatabaseValue(Row(ColumnIndex), "記録", True))

                ' The entry is inserted by SELECT from 選手マスタ, so the swimmer ID is resolved when
                ' the statement runs. This covers swimmers queued earlier in the same list. Race,
                ' distance and time are literals.
                strSQL = "INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー) SELECT 選手ID, " & _
                    varId & " AS 競技ID, " & _
                    strDist & " AS 距離, " & _
                    strRecord & " AS エントリー FROM 選手マスタ "
                strSQL = strSQL & "WHERE 氏名 = '" & EscapeSQL(Row("氏名")) & "' AND ﾌﾘｶﾞﾅ = '" & EscapeSQL(Row("ﾌﾘｶﾞﾅ")) & "' AND 生年月日 = #" & _
                    Row("生年月日").ToString & "# AND 性別ID = " & Row("性別ID").ToString
                alstrSQL.Add(strSQL)
            Next
            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        ' Success reports the number of CSV rows, not of statements, and the form closes with OK
        ' either way.
        If UpdateDatabase(alstrSQL) Then
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(xTable.Rows.Count.ToString & " 件のエントリーをインポートしました。", "完了")))
        Else
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("エントリーのインポートに失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
        End If

        Me.Invoke(FormCloseThread, DialogResult.OK)
    End Sub

    ''' <summary>
    ''' Validates and imports an entry file with one team per row. Each row has a race written as
    ''' one text, an affiliation that must already exist, a time, and swimmers in 第n泳者 columns,
    ''' where n runs over the leg columns added in OpenFileThread. All errors are gathered in one
    ''' pass. Otherwise each row becomes a 記録DB row followed by its 団体オーダーDB rows.
    ''' </summary>
    Private Sub ImportTeamFileThread()
        Dim ResetpbInfoThread As New ResetpbInfoDelegate(AddressOf ResetpbInfo)
        Dim UpdatepbInfoThread As New UpdatepbInfoDelegate(AddressOf UpdatepbInfo)
        Dim ShowdlgImportInfoThread As New ShowdlgImportInfoDelegate(AddressOf ShowdlgImportInfo)
        Dim FormCloseThread As New FormCloseDelegate(AddressOf FormClose)
        Dim ErrTable As New DataTable
        ErrTable.Columns.Add("エラー", GetType(String))
        ErrTable.Columns.Add("内容", GetType(String))

        Dim strMsg As String = "データチェック中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        Dim strSQL As String
        For Each Row As DataRow In xTable.Rows
            Me.Invoke(UpdatepbInfoThread, strMsg)

            '競技の変換
            strSQL = "SELECT 競技ID FROM ((((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) LEFT JOIN 性別マスタ SE On SE.性別ID = E.性別ID) "
            strSQL &= "LEFT JOIN クラスマスタ C On C.クラスID = E.クラスID) LEFT JOIN レースマスタ R On R.レースID = E.レースID) "
            strSQL &= "WHERE S.種目 & ' ' & SE.性別 & ' ' & C.クラス & ' ' & R.レース = '" & EscapeSQL(Row("競技")) & "' ORDER BY プログラムNO, 競技順序1, 競技順序2"
            Dim varId As Object = GetValuefromSQL(strSQL)
            If varId = Nothing Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "登録されていない競技です。（" & Row("競技") & "）")
            Else
                Row("競技ID") = varId
            End If

            '所属チェック、所属ID取得
            varId = GetValuefromSQL("SELECT 所属ID FROM 所属マスタ WHERE 所属 = '" & _
                                    EscapeSQL(Row("所属")) & "'")
            ' Unlike the individual import, an unknown affiliation is an error, because this
            ' import creates none.
            If varId = Nothing Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "登録されていない所属です。（" & Row("所属") & "）")
            Else
                Row("所属ID") = varId
            End If

            '記録をDB登録用に変換
            Dim strRecord As String = CStr(GetDatabaseValue(Row("エントリー"), "記録", True))

            '記録が数値化チェック
            Dim time As Single = 0
            If Single.TryParse(strRecord, time) = False Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                              "エントリータイムが数値として読み取れませんでした。（" &
                                              Row("エントリー") & "）")
            End If

            '選手を変換
            For ColumnIndex = 0 To xTable.Columns.Count - 1

                ' Only numeric leg columns drive this loop. Column n reads its swimmer from 第n泳者
                ' and is skipped when that column is absent or blank, so column 2 reads 第2泳者.
                If IsInteger(xTable.Columns(ColumnIndex).ColumnName) = False Then Continue For

                Dim strColumnName As String = "第" & xTable.Columns(ColumnIndex).ColumnName & "泳者"
                If xTable.Columns.Contains(strColumnName) = False Then Continue For

                If Row(strColumnName) Is DBNull.Value Then Continue For

                ' The swimmer cell must equal 氏名_ﾌﾘｶﾞﾅ_生年月日_性別 as the database renders it. The
                ' error message shows only the part before the first underscore.
                strSQL = "SELECT 選手ID FROM (選手マスタ S LEFT JOIN 性別マスタ SE ON SE.性別ID = S.性別ID) "
                strSQL = strSQL & "WHERE S.氏名 & '_' & S.ﾌﾘｶﾞﾅ & '_' & S.生年月日 & '_' & SE.性別 = '" & _
                    EscapeSQL(Row(strColumnName)) & "'"
                varId = GetValuefromSQL(strSQL)
                If varId = Nothing Then
                    ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                      "登録されていない選手です。（" & Row(strColumnName).ToString.Split("_"c)(0) & "）")
                Else
                    ' The resolved swimmer ID goes into the numeric leg column, which the import
                    ' phase reads.
                    Row(xTable.Columns(ColumnIndex).ColumnName) = varId
                End If
            Next
        Next

        If ErrTable.Rows.Count <> 0 Then
            Me.Invoke(ShowdlgImportInfoThread, ErrTable)
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End If

        strMsg = "インポート中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        Dim TempSQL As String = ""
        Dim alstrSQL As New List(Of String)
        For Each Row As DataRow In xTable.Rows
            ' The time is converted with kind エントリー for storage, while the check above used kind
            ' 記録.
            Dim strEntry As String = CStr(GetDatabaseValue(Row("エントリー"), "エントリー", True))

            Dim strDistance As String = CStr(GetValuefromSQL(
                "SELECT 距離 FROM ((競技DB E LEFT JOIN 種目マスタ S ON S.種目ID = E.種目ID) " &
                "LEFT JOIN 距離マスタ D ON S.距離ID = D.距離ID) WHERE 競技ID = " & Row("競技ID")))

            Dim strMemo As String = "NULL"
            If Row("備考").ToString <> "" Then
                strMemo = "'" & EscapeSQL(Row("備考")) & "'"
            End If

            alstrSQL.Add("INSERT INTO 記録DB (選手ID, 競技ID, 距離, エントリー, 備考) VALUES (" & _
                Row("所属ID") & ", " & _
                Row("競技ID") & ", " & _
                strDistance & ", " & _
                strEntry & ", " & _
                strMemo & ")")

            ' Each filled leg column adds one order row queued right after its team row. 順序 is the
            ' column's own name, so the value under column 3 is stored with 順序 3.
            For ColumnIndex = 0 To xTable.Columns.Count - 1
                If IsInteger(xTable.Columns(ColumnIndex).ColumnName) = False Then Continue For
                If Row(xTable.Columns(ColumnIndex).ColumnName) Is DBNull.Value Then Continue For

                ' The legs belong to the team row added just above in the same transaction (two teams of a
                ' club may share an event and a time).
                TempSQL = "INSERT INTO 団体オーダーDB (記録ID, 順序, 選手ID) SELECT 記録ID, " & xTable.Columns(ColumnIndex).ColumnName & " AS 順序, "
                TempSQL &= Row(xTable.Columns(ColumnIndex).ColumnName) & " AS 選手ID FROM 記録DB WHERE 記録ID = (SELECT MAX(記録ID) FROM 記録DB)"
                alstrSQL.Add(TempSQL)
            Next

            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        If UpdateDatabase(alstrSQL) Then
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(xTable.Rows.Count.ToString & " 件のエントリーをインポートしました。", "完了")))
        Else
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("エントリーのインポートに失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
        End If

        Me.Invoke(FormCloseThread, DialogResult.OK)
    End Sub

    '標準記録
    Private Sub ImportStandardFileThread()
        ' Imports standard times laid out as one row per event and sex, with one column per class.
        ' Each filled class cell must name a class of the event's team kind and parse as a time.
        ' In-file and database duplicates are gathered together, and one INSERT is queued per
        ' filled cell.
        Dim ResetpbInfoThread As New ResetpbInfoDelegate(AddressOf ResetpbInfo)
        Dim UpdatepbInfoThread As New UpdatepbInfoDelegate(AddressOf UpdatepbInfo)
        Dim ShowdlgImportInfoThread As New ShowdlgImportInfoDelegate(AddressOf ShowdlgImportInfo)
        Dim FormCloseThread As New FormCloseDelegate(AddressOf FormClose)
        Dim ErrTable As New DataTable
        ErrTable.Columns.Add("エラー", GetType(String))
        ErrTable.Columns.Add("内容", GetType(String))

        Dim strMsg As String = "データチェック中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Columns.Count.ToString & " )", xTable.Columns.Count)

        For i = 0 To xTable.Columns.Count - 1
            If {"性別", "種目", "性別ID", "種目ID"}.Contains(xTable.Columns(i).ColumnName) Then Continue For

            Dim obj As Object = GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE クラス = '" & _
                                                EscapeSQL(xTable.Columns(i).ColumnName) & "'")

            If obj = Nothing Then
                ErrTable.Rows.Add("1行目", "登録されていないクラスです。（" & _
                                  xTable.Columns(i).ColumnName & "）")
            End If

            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        If ErrTable.Rows.Count <> 0 Then
            Me.Invoke(ShowdlgImportInfoThread, ErrTable)
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End If

        strMsg = "データチェック中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        For Each Row As DataRow In xTable.Rows
            Me.Invoke(UpdatepbInfoThread, strMsg)

            '性別のチェック、性別ID取得
            Dim strID As String = CStr(GetValuefromSQL("SELECT 性別ID FROM 性別マスタ WHERE 性別 = '" &
                                        EscapeSQL(Row("性別")) & "'"))
            If strID = "" Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "性別が登録されていません。（" & Row("性別") & "）")
            Else
                Row("性別ID") = strID
            End If

            '種目名のチェック、種目ID取得
            strID = CStr(GetValuefromSQL("SELECT 種目ID FROM 種目マスタ WHERE 種目 = '" & EscapeSQL(Row("種目")) & "'"))
            If strID = "" Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "種目が登録されていません。（" & Row("種目") & "）")
            Else
                Row("種目ID") = strID
            End If

            '標準記録の確認
            For ColumnIndex = 0 To xTable.Columns.Count - 1
                If {"性別", "種目", "性別ID", "種目ID"}.Contains(xTable.Columns(ColumnIndex).ColumnName) = True Then Continue For
                If Row(ColumnIndex) Is DBNull.Value Then Continue For

                ' Without an event ID the class cannot be checked against the event's team flag;
                ' the event error is already recorded.
                If Row("種目ID") Is DBNull.Value Then Continue For

                'クラス名のチェック、クラスID取得
                strID = CStr(GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE クラス = '" & _
                                             EscapeSQL(xTable.Columns(ColumnIndex).ColumnName) & "' AND 団体 IN " & _
                                             "(SELECT 団体 FROM 種目マスタ S LEFT JOIN 泳法マスタ E ON E.泳法ID = S.泳法ID  WHERE 種目ID = " & _
                                             Row("種目ID") & " )"))
                If strID = "" Then
                    ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                      "クラスが登録されていません。（" & xTable.Columns(ColumnIndex).ColumnName & "）")
                End If

                '標準記録をDB登録用に変換
                Dim strRecord As String = CStr(GetDatabaseValue(Row(ColumnIndex), "標準記録", True))

                '記録が数値化チェック
                Dim time As Single = 0
                If Single.TryParse(strRecord, time) = False Then
                    ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                                  "標準記録が数値として読み取れませんでした。")
                End If
            Next
        Next

        ' Past this gate every row has both IDs, and every filled class cell names a valid class,
        ' which the lookups below rely on.
        If ErrTable.Rows.Count <> 0 Then
            Me.Invoke(ShowdlgImportInfoThread, ErrTable)
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End If

        strMsg = "データ重複確認中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        Dim CopyTable As DataTable = xTable.Copy
        For Each Row As DataRow In xTable.Rows
            'インポートデータ内での重複チェック
            Dim SelectedRows() As DataRow
            ' The same event and sex names appearing twice in the file is a duplicate, reported
            ' once from the earlier row.
            SelectedRows = CopyTable.Select("種目 = '" & EscapeSQL(Row("種目")) & _
                                            "' AND 性別 = '" & EscapeSQL(Row("性別")) & "'")
            If SelectedRows.Length > 1 Then
                For Each SameRows As DataRow In SelectedRows
                    If xTable.Rows.IndexOf(Row) < CopyTable.Rows.IndexOf(SameRows) Then
                        ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                          (CopyTable.Rows.IndexOf(SameRows) + 1 + 1).ToString & " 行目と重複しています。（" & _
                                          Row("種目").ToString & ", " & Row("性別").ToString & "）")
                    End If
                Next
            End If
            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        strMsg = "データベース重複確認中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        Dim ComparisonTable As DataTable = GetTableFromSQL("SELECT * FROM 標準記録DB")
        For Each Row As DataRow In xTable.Rows
            'データベースとの重複チェック
            For ColumnIndex = 0 To xTable.Columns.Count - 1
                If {"性別", "種目", "性別ID", "種目ID"}.Contains(xTable.Columns(ColumnIndex).ColumnName) = True Then Continue For
                If Row(ColumnIndex) Is DBNull.Value Then Continue For

                'クラス名のチェック、クラスID取得
                Dim strID As String = CStr(GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE クラス = '" & _
                                             EscapeSQL(xTable.Columns(ColumnIndex).ColumnName) & "' AND 団体 IN " & _
                                             "(SELECT 団体 FROM 種目マスタ S LEFT JOIN 泳法マスタ E ON E.泳法ID = S.泳法ID  WHERE 種目ID = " & _
                                             Row("種目ID") & " )"))

                ' A standard already stored for the same event, sex and class conflicts. Each such
                ' cell is reported, and these errors join the in-file duplicates at the next gate.
                Dim SelectedRows() As DataRow = ComparisonTable.Select(
                    "種目ID = " & Row("種目ID").ToString & " AND 性別ID = " & Row("性別ID").ToString & _
                    " AND クラスID = " & strID)
                If SelectedRows.Length >= 1 Then
                    ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                            "標準記録は既に登録されています。（" & _
                                            Row("種目").ToString & ", " & Row("性別").ToString & ", " & xTable.Columns(ColumnIndex).ColumnName & "）")
                End If
            Next
            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        If ErrTable.Rows.Count <> 0 Then
            Me.Invoke(ShowdlgImportInfoThread, ErrTable)
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End If

        strMsg = "インポート中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        Dim TempSQL As String = ""
        Dim alstrSQL As New List(Of String)
        For Each Row As DataRow In xTable.Rows
            For ColumnIndex = 0 To xTable.Columns.Count - 1
                If {"性別", "種目", "性別ID", "種目ID"}.Contains(xTable.Columns(ColumnIndex).ColumnName) = True Then Continue For
                If Row(ColumnIndex) Is DBNull.Value Then Continue For

                ' The class ID is looked up again by name and team flag, because the check phase
                ' did not store it.
                Dim strClass As String = CStr(GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE クラス = '" & _
                                             EscapeSQL(xTable.Columns(ColumnIndex).ColumnName) & "' AND 団体 IN " & _
                                             "(SELECT 団体 FROM 種目マスタ S LEFT JOIN 泳法マスタ E ON E.泳法ID = S.泳法ID  WHERE 種目ID = " & _
                                             Row("種目ID") & " )"))

                '標準記録をDB登録用に変換
                Dim strRecord As String = CStr(GetDatabaseValue(Row(ColumnIndex), "標準記録", True))

                '標準記録のインポート
                Dim strInsertSQL As String = "INSERT INTO 標準記録DB (種目ID, 性別ID, クラスID, 記録) VALUES ("
                strInsertSQL &= Row("種目ID").ToString & ", " & Row("性別ID").ToString & ", " & _
                    strClass & ", " & strRecord & ")"
                alstrSQL.Add(strInsertSQL)
            Next
            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        ' The count shown is the number of CSV rows, while one row can produce an INSERT for each
        ' filled class column.
        If UpdateDatabase(alstrSQL) Then
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(xTable.Rows.Count.ToString & " 件の標準記録をインポートしました。", "完了")))
        Else
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("標準記録のインポートに失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
        End If

        Me.Invoke(FormCloseThread, DialogResult.OK)
    End Sub

    '大会記録
    Private Sub ImportRecordFileThread()
        ' Imports meet records, one per row, identified by event, class and sex names, with a time
        ' and optional holder, affiliation, meet, date, venue and note. The check phases stop on
        ' errors before anything is queued. Then one 大会記録DB INSERT per row goes to UpdateDatabase.
        Dim ResetpbInfoThread As New ResetpbInfoDelegate(AddressOf ResetpbInfo)
        Dim UpdatepbInfoThread As New UpdatepbInfoDelegate(AddressOf UpdatepbInfo)
        Dim ShowdlgImportInfoThread As New ShowdlgImportInfoDelegate(AddressOf ShowdlgImportInfo)
        Dim FormCloseThread As New FormCloseDelegate(AddressOf FormClose)
        Dim ErrTable As New DataTable
        ErrTable.Columns.Add("エラー", GetType(String))
        ErrTable.Columns.Add("内容", GetType(String))

        Dim strMsg As String = "データチェック中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        For Each Row As DataRow In xTable.Rows
            Me.Invoke(UpdatepbInfoThread, strMsg)

            '性別のチェック、性別ID取得
            Dim strID As String = CStr(GetValuefromSQL("SELECT 性別ID FROM 性別マスタ WHERE 性別 = '" & _
                                                       EscapeSQL(Row("性別")) & "'"))
            If strID = "" Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "性別が登録されていません。（" & Row("性別") & "）")
            Else
                Row("性別ID") = strID
            End If

            '種目名のチェック、種目ID取得
            strID = CStr(GetValuefromSQL("SELECT 種目ID FROM 種目マスタ WHERE 種目 = '" & EscapeSQL(Row("種目")) & "'"))
            If strID = "" Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "種目が登録されていません。（" & Row("種目") & "）")
            Else
                ' The class can only be checked once the event is known, because validity depends
                ' on the event's team flag. An unknown event therefore reports no class error.
                Row("種目ID") = strID

                'クラス名のチェック、クラスID取得
                strID = CStr(GetValuefromSQL("SELECT クラスID FROM クラスマスタ WHERE クラス = '" & _
                                             EscapeSQL(Row("クラス")) & "' AND 団体 IN " & _
                                             "(SELECT 団体 FROM 種目マスタ S LEFT JOIN 泳法マスタ E ON E.泳法ID = S.泳法ID  WHERE 種目ID = " & _
                                             Row("種目ID") & " )"))
                If strID = "" Then
                    ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                      "クラスが登録されていません。（" & Row("クラス") & "）")
                Else
                    Row("クラスID") = strID
                End If
            End If

            '大会記録が数値かチェック
            Dim strRecord As String = CStr(GetDatabaseValue(Row("記録"), "記録", True))
            Dim time As Single = 0
            If Single.TryParse(strRecord, time) = False Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "記録が数値として読み取れませんでした。（" & Row("記録") & "）")
            End If
        Next

        ' Every failed lookup adds an error, so past this gate each row carries 性別ID, 種目ID and
        ' クラスID for the ID-based checks below.
        If ErrTable.Rows.Count <> 0 Then
            Me.Invoke(ShowdlgImportInfoThread, ErrTable)
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End If

        strMsg = "データ重複確認中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        Dim CopyTable As DataTable = xTable.Copy
        For Each Row As DataRow In xTable.Rows
            'インポートデータ内での重複チェック
            Dim SelectedRows() As DataRow
            ' In-file duplicates compare the names as written, not the IDs.
            SelectedRows = CopyTable.Select("種目 = '" & EscapeSQL(Row("種目")) & _
                                            "' AND クラス = '" & EscapeSQL(Row("クラス")) & "' AND 性別 = '" & EscapeSQL(Row("性別")) & "'")
            If SelectedRows.Length > 1 Then
                For Each SameRows As DataRow In SelectedRows
                    If xTable.Rows.IndexOf(Row) < CopyTable.Rows.IndexOf(SameRows) Then
                        ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                          (CopyTable.Rows.IndexOf(SameRows) + 1 + 1).ToString & " 行目と重複しています。（" & _
                                          Row("種目").ToString & ", " & Row("クラス").ToString & ", " & Row("性別").ToString & "）")
                    End If
                Next
            End If
            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        strMsg = "データベース重複確認中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        ' Any stored record for the same event, class and sex blocks the import, so existing
        ' records are never replaced here.
        Dim ComparisonTable As DataTable = GetTableFromSQL("SELECT * FROM 大会記録DB")
        For Each Row As DataRow In xTable.Rows
            'データベースとの重複チェック
            Dim SelectedRows() As DataRow
            SelectedRows = ComparisonTable.Select("種目ID = " & Row("種目ID").ToString & _
                                                  " AND クラスID = " & Row("クラスID").ToString & _
                                                  " AND 性別ID = " & Row("性別ID").ToString)
            If SelectedRows.Length >= 1 Then
                ErrTable.Rows.Add((xTable.Rows.IndexOf(Row) + 1 + 1).ToString & "行目",
                                  "大会記録は既に登録されています。（" & _
                                  Row("種目").ToString & ", " & Row("クラス").ToString & ", " & Row("性別").ToString & "）")
            End If
            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        If ErrTable.Rows.Count <> 0 Then
            Me.Invoke(ShowdlgImportInfoThread, ErrTable)
            Me.Invoke(FormCloseThread, DialogResult.Cancel)
            Exit Sub
        End If

        strMsg = "インポート中..."

        Me.Invoke(ResetpbInfoThread, strMsg & " ( 0 / " & xTable.Rows.Count.ToString & " )", xTable.Rows.Count)

        Dim TempSQL As String = ""
        Dim alstrSQL As New List(Of String)
        For Each Row As DataRow In xTable.Rows
            '大会記録をDB登録のために変換
            Dim strRecord As String = CStr(GetDatabaseValue(Row("記録"), "記録", True))
            ' Each optional field becomes the SQL keyword NULL when its cell is DBNull. These
            ' columns always exist because OpenFileThread adds the missing ones.
            Dim strName As String = "NULL"
            If Row("氏名") IsNot DBNull.Value Then
                strName = "'" & EscapeSQL(Row("氏名")) & "'"
            End If
            Dim strAffiliation As String = "NULL"
            If Row("所属") IsNot DBNull.Value Then
                strAffiliation = "'" & EscapeSQL(Row("所属")) & "'"
            End If
            Dim strConference As String = "NULL"
            If Row("大会") IsNot DBNull.Value Then
                strConference = "'" & EscapeSQL(Row("大会")) & "'"
            End If
            Dim strDate As String = "NULL"
            If Row("日付") IsNot DBNull.Value Then
                ' Dates are written as Jet date literals in yyyy/MM/dd, the form OpenFileThread
                ' already normalised them to.
                strDate = "#" & CDate(Row("日付")).ToString("yyyy/MM/dd") & "#"
            End If
            Dim strPlace As String = "NULL"
            If Row("会場") IsNot DBNull.Value Then
                strPlace = "'" & EscapeSQL(Row("会場")) & "'"
            End If
            Dim strMemo As String = "NULL"
            If Row("備考") IsNot DBNull.Value Then
                strMemo = "'" & EscapeSQL(Row("備考")) & "'"
            End If

            '大会記録のインポート
            Dim strInsertSQL As String = "INSERT INTO 大会記録DB (種目ID, 性別ID, クラスID, 記録, 氏名, 所属, 大会, 日付, 会場, 備考) "
            strInsertSQL &= "VALUES (" & Row("種目ID").ToString & ", " & Row("性別ID").ToString & ", " & _
                Row("クラスID").ToString & ", " & strRecord
            strInsertSQL &= ", " & strName & ", " & strAffiliation & ", " & strConference & ", " & strDate & ", " & _
                strPlace & ", " & strMemo & ")"
            alstrSQL.Add(strInsertSQL)
            Me.Invoke(UpdatepbInfoThread, strMsg)
        Next

        If UpdateDatabase(alstrSQL) Then
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show(xTable.Rows.Count.ToString & " 件の大会記録をインポートしました。", "完了")))
        Else
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("大会記録のインポートに失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)))
        End If

        Me.Invoke(FormCloseThread, DialogResult.OK)
    End Sub

    'SQL文字列リテラル用に単一引用符をエスケープする
    Private Function EscapeSQL(ByVal Value As Object) As String
        ' Nothing and DBNull give an empty string, so a blank cell becomes '' inside the quotes.
        ' Otherwise each single quote is doubled, so a'b becomes a''b. DataTable.Select filters
        ' here use the same rule for their string literals.
        If Value Is Nothing OrElse Value Is DBNull.Value Then Return ""
        Return Value.ToString.Replace("'", "''")
    End Function

    Public Delegate Sub ResetpbInfoDelegate(ByVal strInfo As String, ByVal Count As Integer)
    ''' <summary>
    ''' Runs on the UI thread through Invoke. Refresh repaints the label at once instead of waiting
    ''' for the next paint, and the bar restarts at 0 out of Count.
    ''' </summary>
    Private Sub ResetpbInfo(ByVal strInfo As String, ByVal Count As Integer)
        lblInfo.Text = strInfo
        lblInfo.Refresh()
        pbInfo.Minimum = 0
        pbInfo.Maximum = Count
        pbInfo.Value = 0
    End Sub

    Public Delegate Sub UpdatepbInfoDelegate(ByVal strInfo As String)
    Private Sub UpdatepbInfo(ByVal strInfo As String)
        ' Each call advances by one and rebuilds the label from the bar itself: after a reset to
        ' 10, the third call shows ( 3 / 10 ). Each phase therefore calls it once per item it
        ' counted in ResetpbInfo.
        pbInfo.Value += 1
        lblInfo.Text = strInfo & " ( " & pbInfo.Value.ToString & " / " & pbInfo.Maximum.ToString & " )"
        lblInfo.Refresh()
    End Sub

    Public Delegate Sub SetButtonEnabledDelegate(ByVal boolFlag As Boolean)
    Private Sub SetButtonEnabled(ByVal boolFlag As Boolean)
        ' Both buttons move together. OpenFileThread turns them off while reading and back on once
        ' the grid is filled.
        btnImport.Enabled = boolFlag
        btnCancel.Enabled = boolFlag
    End Sub

    Private Sub SetDataGridViewColumnImportIndividual()
        ' Columns named in the cases are fixed entry fields, and every other column is an event
        ' that gets the time format. ID and derived columns are hidden.
        For Each Column As DataGridViewColumn In dgvImport.Columns
            Select Case Column.Name
                Case "選手ID", "性別ID", "所属ID", "競技ID", "クラスID", "年齢", "学年ID"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 70
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.Visible = False
                Case "氏名", "ﾌﾘｶﾞﾅ", "所属"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.Width = 110
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "性別", "特別資格"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 70
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "生年月日"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 100
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.DefaultCellStyle.Format = "yyyy/MM/dd"
                Case "備考"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.Width = 240
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 100
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.DefaultCellStyle.Format = "#,#0,00.00"
            End Select
        Next
    End Sub

    Private Sub SetDataGridViewColumnImportTeam()
        For Each Column As DataGridViewColumn In dgvImport.Columns

            ' Removing 第 and 泳者 makes both the numeric leg columns and the 第n泳者 columns pass
            ' IsInteger, so all swimmer columns are hidden.
            If IsInteger(Column.Name.Replace("第", "").Replace("泳者", "")) = True Then
                Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Column.Width = 70
                Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Column.Visible = False
            Else
                Select Case Column.Name
                    Case "所属ID", "競技ID"
                        Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Column.Width = 70
                        Column.SortMode = DataGridViewColumnSortMode.NotSortable
                        Column.Visible = False
                    Case "競技", "所属"
                        Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.Width = 110
                        Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Case "エントリー"
                        Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Column.Width = 100
                        Column.SortMode = DataGridViewColumnSortMode.NotSortable
                        Column.DefaultCellStyle.Format = "#,#0,00.00"
                    Case Else
                        ' The remaining columns show their name with VIEW removed.
                        Column.HeaderText = Column.Name.Replace("VIEW", "")
                        Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Column.Width = 110
                        Column.SortMode = DataGridViewColumnSortMode.NotSortable
                End Select
            End If
        Next
    End Sub

    Private Sub SetDataGridViewColumnImportStandard()
        For Each Column As DataGridViewColumn In dgvImport.Columns
            ' Class columns fall to Case Else and get the time format, and the two ID columns are
            ' hidden.
            Select Case Column.Name
                Case "性別ID", "種目ID"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 70
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.Visible = False
                Case "性別"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 70
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "種目"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.Width = 110
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 100
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.DefaultCellStyle.Format = "#,#0,00.00"
            End Select
        Next
    End Sub

    Private Sub SetDataGridViewColumnImportRecord()
        For Each Column As DataGridViewColumn In dgvImport.Columns
            ' Case Else hides every column not listed, which covers the ID columns and any extra
            ' columns from the file.
            Select Case Column.Name
                Case "氏名", "所属", "大会", "会場"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.Width = 110
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "性別", "クラス"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 70
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "種目"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.Width = 110
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case "記録"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 100
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.DefaultCellStyle.Format = "#,#0,00.00"
                Case "日付"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Column.Width = 100
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                    Column.DefaultCellStyle.Format = "yyyy/MM/dd"
                Case "備考"
                    Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Column.Width = 240
                    Column.SortMode = DataGridViewColumnSortMode.NotSortable
                Case Else
                    Column.Visible = False
            End Select
        Next
    End Sub

End Class
