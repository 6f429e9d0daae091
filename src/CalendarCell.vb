''' <summary>
''' DateTimePickerで日付を編集するDataGridViewの列（生年月日、大会記録の日付）
''' </summary>
Public Class DataGridViewDateTimePickerColumn
    Inherits DataGridViewColumn

    ''' <summary>
    ''' Each cell the column creates is cloned from this CalendarCell template, so the column's
    ''' cells edit through CalendarEditingControl.
    ''' </summary>
    Public Sub New()
        MyBase.New(New CalendarCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            'テンプレートはCalendarCellに限る
            If value IsNot Nothing AndAlso Not value.GetType().IsAssignableFrom(GetType(CalendarCell)) Then
                Throw New InvalidCastException("Must be a CalendarCell")
            End If
            ' A Nothing template gets past the check and is handed straight to the base column.
            MyBase.CellTemplate = value
        End Set
    End Property

End Class

''' <summary>
''' 日付のセル。表示は短い日付形式、編集はCalendarEditingControlで行う。
''' 値がDBNull（未入力）のセルも扱える。
''' </summary>
Public Class CalendarCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' The "d" format follows the current culture's short date pattern, the same pattern the
    ''' editing control returns through ToShortDateString.
    ''' </summary>
    Public Sub New()
        '短い日付形式で表示する
        Me.Style.Format = "d"
    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        'MonoのDataGridViewTextBoxCellは編集コントロールをTextBoxに置き換えるため、基底の処理は.NET Frameworkでだけ呼ぶ
        If Type.GetType("Mono.Runtime") Is Nothing Then
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        End If

        ' The grid has already created a control of EditType before this call. SetValue gets the
        ' raw cell value rather than the formatted text, so a DBNull cell marks the picker empty
        ' instead of failing to parse.
        Dim ctl As CalendarEditingControl = CType(DataGridView.EditingControl, CalendarEditingControl)
        ctl.SetValue(Me.Value)
    End Sub

    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
        '未入力はDBNullにする（MonoはCellParsingイベントを起こさないため、ここで処理する）
        If Convert.ToString(formattedValue) = "" Then Return cellStyle.DataSourceNullValue
        ' Non-empty text goes through the normal parse toward ValueType Date.
        Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
    End Function

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' When a cell enters edit mode, the grid creates or reuses a control of this type.
            Return GetType(CalendarEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(Date)
        End Get
    End Property

End Class

''' <summary>
''' CalendarCellの編集に使うDateTimePicker
''' </summary>
Public Class CalendarEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' Set by the grid through EditingControlDataGridView. While it is Nothing, NotifyValueChanged
    ''' reports nothing.
    ''' </summary>
    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' Set when the user picks or clears a date. The grid reads and resets it through
    ''' EditingControlValueChanged.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    ''' <summary>
    ''' Row index assigned by the grid; it is only stored and returned.
    ''' </summary>
    Private rowIndexNum As Integer

    '日付が未入力（DBNull）のまま
    Private isEmpty As Boolean = False
    '編集開始時の値の設定中はセルを変更済みにしない
    Private initializing As Boolean = False

    Public Sub New()
        ' Short format shows only the date, so the picker's text matches the cell's "d" display.
        Me.Format = DateTimePickerFormat.Short
    End Sub

    ''' <summary>
    ''' 編集開始時の値を設定する。日付でない値（DBNull、空文字）は未入力として今日の日付を表示する。
    ''' </summary>
    Friend Sub SetValue(ByVal value As Object)
        Dim d As Date
        ' A Date is used as is. Anything else goes through Date.TryParse on its string form;
        ' DBNull and "" both become "", fail to parse and set isEmpty.
        If TypeOf value Is Date Then
            d = CDate(value)
            isEmpty = False
        Else
            isEmpty = Not Date.TryParse(Convert.ToString(value), d)
        End If
        ' Setting Value may raise OnValueChanged. With the flag set, that handler neither clears
        ' isEmpty nor marks the cell dirty, so opening the editor alone leaves the row unchanged.
        initializing = True
        ' An empty value still needs a date to display, so today is shown while isEmpty stays
        ' True.
        Me.Value = If(isEmpty, Date.Today, d)
        initializing = False
    End Sub

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Formatting)
        End Get
        Set(ByVal value As Object)
            ' Formatted values assigned by the grid go through the same Date/TryParse path as the
            ' initial value.
            SetValue(value)
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        '未入力は空文字で返す（CellParsingでDBNullになる）
        If isEmpty Then Return ""
        ' ToShortDateString uses the current culture, like the cell's "d" format, so the text
        ' parses back to the same date.
        Return Me.Value.ToShortDateString()
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the font and the calendar drop-down colours are taken from the cell style.
        Me.Font = dataGridViewCellStyle.Font
        Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
        Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
    End Sub

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        '日付の移動に使うキーはDateTimePickerで処理する
        Select Case key And Keys.KeyCode
            ' The mask with Keys.KeyCode drops Shift, Ctrl and Alt, so Shift+Left, for example, is
            ' still kept by the picker.
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                ' Any other key goes to the picker only when the grid does not want it.
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    ''' <summary>
    ''' Nothing to prepare here, because a date picker has no text selection that selectAll could
    ''' apply to.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' False keeps the control's position and size unchanged when the value changes.
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    ''' <summary>
    ''' 空文字の設定（DataGridViewEXのBackSpaceキー）で日付を未入力にする
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' "" marks the date empty without changing the picker's Value. The shown date stays,
            ' but the formatted value becomes "" and the cell parses to DataSourceNullValue.
            If value = "" Then
                isEmpty = True
                NotifyValueChanged()
            Else
                MyBase.Text = value
            End If
        End Set
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        ' A real change by the user clears the empty state, so picking a date after clearing
        ' restores a value.
        If Not initializing Then
            isEmpty = False
            NotifyValueChanged()
        End If
        ' The base event is raised in both cases, so other handlers still see the change.
        MyBase.OnValueChanged(eventargs)
    End Sub

    '値が変わったことをDataGridViewに通知する
    Private Sub NotifyValueChanged()
        ' Before the grid assigns itself, the control is not hosted and there is nothing to
        ' notify.
        If Me.EditingControlDataGridView Is Nothing Then Exit Sub
        valueIsChanged = True
        ' This tells the grid that the current cell has uncommitted edits, so the grid takes the
        ' formatted value when editing ends.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

End Class
