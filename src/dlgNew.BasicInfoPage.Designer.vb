Partial Class dlgNew
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblRaceDate2 As Label
    Friend WithEvents dtpRaceDate2 As DateTimePicker
    Friend WithEvents lblRaceName As Label
    Friend WithEvents dtpRaceDate1 As DateTimePicker
    Friend WithEvents lblRaceDate1 As Label
    Friend WithEvents cmbRaceLaneType As ComboBox
    Friend WithEvents lblRacePlace As Label
    Friend WithEvents lblRaceLaneType As Label
    Friend WithEvents pnlNewRace1 As Panel
    Friend WithEvents lblLane As Label
    Friend WithEvents cmbRacePlace As ComboBox
    Friend WithEvents dgvLane As DataGridViewEX
    Friend WithEvents pnlNewRace2 As Panel
    Friend WithEvents lblClass1 As Label
    Friend WithEvents dgvClass1Individual As DataGridViewEX
    Friend WithEvents pnlNewRace3 As Panel
    Friend WithEvents cmbClass2Individual As ComboBox
    Friend WithEvents dgvClass2Individual As DataGridViewEX
    Friend WithEvents pnlNewRace4 As Panel
    Friend WithEvents dgvRace1Individual As DataGridViewEX
    Friend WithEvents dgvClass2Team As DataGridViewEX
    Friend WithEvents dgvClass1Team As DataGridViewEX
    Friend WithEvents dgvRace1Team As DataGridViewEX
    Friend WithEvents pnlNewRace5 As Panel
    Friend WithEvents dgvRace2Individual As DataGridViewEX
    Friend WithEvents btnNext1 As Button
    Friend WithEvents btnPrev1 As Button

    ''' <summary>
    ''' 次へボタン
    ''' </summary>
    Friend WithEvents btnNext2 As Button
    ''' <summary>
    ''' 前へボタン
    ''' </summary>
    Friend WithEvents btnPrev2 As Button
    ''' <summary>
    ''' 次へボタン
    ''' </summary>
    Friend WithEvents btnNext3 As Button
    ''' <summary>
    ''' 前へボタン
    ''' </summary>
    Friend WithEvents btnPrev3 As Button
    ''' <summary>
    ''' 次へボタン
    ''' </summary>
    Friend WithEvents btnNext4 As Button
    ''' <summary>
    ''' 前へボタン
    ''' </summary>
    Friend WithEvents btnPrev4 As Button
    ''' <summary>
    ''' 次へボタン
    ''' </summary>
    Friend WithEvents btnNext5 As Button
    ''' <summary>
    ''' 前へボタン
    ''' </summary>
    Friend WithEvents btnPrev5 As Button
    Friend WithEvents pnlNewRace6 As Panel
    Friend WithEvents btnNext6 As Button
    ''' <summary>
    ''' 前へボタン
    ''' </summary>
    Friend WithEvents btnPrev6 As Button
    Friend WithEvents cmbRaceName As ComboBox
    Friend WithEvents btnClassSample As Button
    ''' <summary>
    ''' キャンセルボタン
    ''' </summary>
    Friend WithEvents btnCancel1 As Button
    ''' <summary>
    ''' キャンセルボタン
    ''' </summary>
    Friend WithEvents btnCancel2 As Button
    ''' <summary>
    ''' キャンセルボタン
    ''' </summary>
    Friend WithEvents btnCancel3 As Button
    ''' <summary>
    ''' キャンセルボタン
    ''' </summary>
    Friend WithEvents btnCancel4 As Button
End Class
