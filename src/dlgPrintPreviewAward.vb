' Holds the designer-side half of a Windows Forms dialog: two Win32 constants for detecting window
' moves, a reference to the main form, and the controls the dialog hosts. The controls include
' combo boxes, numeric up-downs, extended data grids, progress bars, a BackgroundWorker and an
' Acrobat PDF ActiveX viewer. Each control field is declared WithEvents, so other parts of the
' partial class can attach handlers with Handles clauses. Dispose releases the component container
' and then the base form.
Imports Spire.Pdf
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class dlgPrintPreviewAward
    Inherits System.Windows.Forms.Form

    '■ユーザー定義------------------------------------
    'ウィンドウ移動
    Private Const WM_SYSCOMMAND As Integer = &H112
    ''' <summary>
    ''' WM_SYSCOMMAND carries a system command in wParam, and SC_MOVE is the move command. Windows
    ''' uses the low four bits of that wParam internally, so a received value can differ from
    ''' &amp;HF010 in those bits.
    ''' </summary>
    Private Const SC_MOVE As Integer = &HF010
    '---------------------------------------------
    '■フィールド定義----------------------------------
    '---------------------------------------------
    '■プロパティ定義---------------------------------

    Private _frm As frmMain
    '---------------------------------------------

    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlPrintPreview As System.Windows.Forms.Panel
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents cmbAwardType As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' AxAcroPDF is an ActiveX host wrapper, so it exists as a control only after the form creates
    ''' its handle.
    ''' </summary>
    Friend WithEvents pdfPreview As AxAcroPDFLib.AxAcroPDF
    Friend WithEvents udAwardRank1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbAwardStyle1 As System.Windows.Forms.ComboBox
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents pnlPrint As System.Windows.Forms.Panel
    Friend WithEvents pnlAwardType As System.Windows.Forms.Panel
    Friend WithEvents pnlAwardRank1 As System.Windows.Forms.Panel
    Friend WithEvents lblAwardRank1 As System.Windows.Forms.Label
    Friend WithEvents pnlAwardStyle1 As System.Windows.Forms.Panel
    Friend WithEvents lblAwardStyle1 As System.Windows.Forms.Label
    Friend WithEvents lblAwardType As System.Windows.Forms.Label
    Friend WithEvents pnlAwardTarget1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Four grids are declared, and each sits in its own numbered target panel.
    ''' </summary>
    Friend WithEvents dgvAwardTarget1 As Swimmy.DataGridViewEX
    Friend WithEvents pnlAwardTemplate As System.Windows.Forms.Panel
    Friend WithEvents cmbAwardTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents lblAwardTemplate As System.Windows.Forms.Label
    Friend WithEvents pnlAwardType1 As System.Windows.Forms.Panel
    Friend WithEvents pnlAwardType3 As System.Windows.Forms.Panel
    Friend WithEvents pnlAwardType2 As System.Windows.Forms.Panel
    Friend WithEvents pnlAwardType4 As System.Windows.Forms.Panel
    Friend WithEvents pnlAwardTarget4 As System.Windows.Forms.Panel
    Friend WithEvents dgvAwardTarget4 As Swimmy.DataGridViewEX
    Friend WithEvents pnlAwardRank4 As System.Windows.Forms.Panel
    Friend WithEvents lblAwardRank4 As System.Windows.Forms.Label
    Friend WithEvents udAwardRank4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlAwardTeam4 As System.Windows.Forms.Panel
    Friend WithEvents cmbAwardTeam4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblAwardTeam4 As System.Windows.Forms.Label
    Friend WithEvents pnlAwardTarget2 As System.Windows.Forms.Panel
    Friend WithEvents dgvAwardTarget2 As Swimmy.DataGridViewEX
    Friend WithEvents pnlAwardGroup2 As System.Windows.Forms.Panel
    Friend WithEvents cmbAwardGroup2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblAwardGroup2 As System.Windows.Forms.Label
    Friend WithEvents pnlAwardTarget3 As System.Windows.Forms.Panel
    Friend WithEvents dgvAwardTarget3 As Swimmy.DataGridViewEX
    Friend WithEvents pnlPrintPreviewAward As System.Windows.Forms.Panel
    Friend WithEvents pnlWait As System.Windows.Forms.Panel
    Friend WithEvents pbWait As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlPreview As System.Windows.Forms.Panel
    Friend WithEvents lblPreview As System.Windows.Forms.Label
    ''' <summary>
    ''' DoWork runs off the UI thread and must not touch these controls. ProgressChanged and
    ''' RunWorkerCompleted are raised on the thread that started the worker, which is where UI
    ''' updates belong.
    ''' </summary>
    Friend WithEvents bgWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblPreviewInfo As Windows.Forms.Label
    Friend WithEvents pnlPreviewWait As Windows.Forms.Panel
    Friend WithEvents pbPreviewWait As Windows.Forms.ProgressBar
    Friend WithEvents pnlAwardRank3 As Windows.Forms.Panel
    Friend WithEvents lblAwardRank3 As Windows.Forms.Label
    Friend WithEvents udAwardRank3 As Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Makes the debugger step over this designer method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container holds non-control components. The check skips it when disposing is False,
        ' which is the finalizer path where managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        ' Runs on both paths, so the form's own window and resources are always released.
        MyBase.Dispose(disposing)
    End Sub

End Class
