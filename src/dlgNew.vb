' Holds the designer-side half of a dialog form. Its Dispose override releases the designer's
' component container before the base form cleans up. Its fields expose buttons, grids, combo
' boxes, radio buttons, labels and pickers so event handlers can reach them. Its constants give a
' database file name, lane and point-target limits, and hint texts. Its unset string lists and a
' grid combo editing control serve as state for the form's other code.
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgNew
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True), never from
            ' the finalizer, and is skipped when no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new control to a
    ''' field moves those handlers to it.
    ''' </summary>
    Friend WithEvents btnCancel5 As Button
    Friend WithEvents btnCancel6 As Button
    Friend WithEvents dgvPoint As DataGridViewEX
    Friend WithEvents btnLaneDelete As Button
    Friend WithEvents btnLaneAdd As Button
    Friend WithEvents cmbClass2Team As ComboBox
    Friend WithEvents lblClass2Individual As Label
    Friend WithEvents lblClass2Team As Label
    Friend WithEvents dgvRace2Team As DataGridViewEX
    Friend WithEvents dgvProgram As DataGridViewEX
    Friend WithEvents rbRace1Team As RadioButton
    Friend WithEvents rbRace1Individual As RadioButton
    Friend WithEvents rbRace2Team As RadioButton
    Friend WithEvents rbRace2Individual As RadioButton
    Friend WithEvents lblPoint As Label
    Friend WithEvents udPoint As NumericUpDown
    Friend WithEvents chkPoint As CheckBox
    Friend WithEvents linkNewPanelInfo1 As LinkLabel
    Friend WithEvents lblNewPanelInfo1 As Label
    Friend WithEvents lblNewPanelInfo2 As Label
    Friend WithEvents lblNewPanelInfo3 As Label
    Friend WithEvents lblNewPanelInfo4 As Label
    Friend WithEvents lblNewPanelInfo5 As Label
    Friend WithEvents lblNewPanelInfo6 As Label
    Friend WithEvents dtpBaseDate As DateTimePicker
    Friend WithEvents lblBaseDate1 As Label
    Friend WithEvents cmbRaceLimit As ComboBox
    Friend WithEvents lblRaceLimit As Label
    Friend WithEvents btnSetup As Button
    Friend WithEvents cmbRank As ComboBox
    Friend WithEvents lblRank As Label

#Region "Private Const"
    Private Const DB_FILE As String = "NewData.mdb"

    ''' <summary>
    ''' Const values are inlined where they are used, so changing a limit takes a rebuild of
    ''' everything that reads it.
    ''' </summary>
    Private Const LANE_MAX As Integer = 50
    Private Const POINT_TARGET_MAX As Integer = 50

    ''' <summary>
    ''' Each sentence is joined with vbCrLf so it shows on its own line, and the text says the
    ''' entered event name becomes the saved file name.
    ''' </summary>
    Private Const HINT_RACE_NAME As String = "大会名を入力します。" + vbCrLf + _
                                             "入力された大会名がファイル名として保存されます。" + vbCrLf + _
                                             "過去の大会を選択することで、大会設定や大会記録を引き継ぐことが可能です。"
    ''' <summary>
    ''' Per its text, this date is the reference point for working out ages and school grades.
    ''' </summary>
    Private Const HINT_RACE_BASE_DATE As String = "基準日を入力します。" + vbCrLf + _
                                                  "年齢や学年を算出するための日付です。"
    Private Const HINT_RACE_RANK As String = "判定する資格級を選択します。" + vbCrLf + _
                                             "いずれかを選択してください。"
    Private Const HINT_CLASS_SAMPLE As String = "一般的なクラスを選択することができます。" + vbCrLf + _
                                                "サンプルから選択することで、入力を省略することができます。" + vbCrLf + _
                                                "選択後のカスタマイズも可能です。"
    ''' <summary>
    ''' The hint says a participant over the limit is only checked, not blocked from entry.
    ''' </summary>
    Private Const HINT_RACE_LIMIT As String = "出場可能種目数を選択します。" + vbCrLf + _
                                              "制限を超えた参加者にはチェックが入ります。" + vbCrLf + _
                                              "制限を超えてもエントリーおよび出場は可能です。"
    Private Const HINT_SETUP As String = "種目が選択肢にない場合、新たな種目として作成することができます。" + vbCrLf + _
                                         "25m以下の種目、ビート板を使った競技など、開催種目に合わせてご利用ください。"


#End Region

#Region "Variable"

#End Region

#Region "Shared"

    ''' <summary>
    ''' With no initializer, each list stays Nothing until assigned, so reading one earlier throws
    ''' NullReferenceException.
    ''' </summary>
    Private listSex As List(Of String)
    Private listRace As List(Of String)
    Private listOrder As List(Of String)
    Private listAward As List(Of String)

    ''' <summary>
    ''' Declared without WithEvents, so any events on this editing control need AddHandler.
    ''' </summary>
    Private dgvRace2ComboBox As System.Windows.Forms.DataGridViewComboBoxEditingControl

#End Region

End Class
