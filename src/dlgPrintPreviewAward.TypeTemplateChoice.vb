' Shows an award print preview laid exactly over the main form and keeps the two windows in step.
' Load copies the main form's bounds, sets MoveFlag to allow moving only when the main form is
' Normal, and starts bgWorker1. Choosing a type filters the template list and shows that type's
' panel. Choosing a template starts a new worker unless a .tmp file for it already exists in the
' tmp folder, which closing empties.
Imports System.IO
Partial Public Class dlgPrintPreviewAward
    Inherits System.Windows.Forms.Form

    Private MoveFlag As Boolean = False
    Private UpdateFlag As Boolean = False
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' When MoveFlag is False, the system Move command (its low four bits masked off) is
        ' answered with a zero result and not passed on, so the dialog cannot be dragged.
        If Not MoveFlag AndAlso m.Msg = WM_SYSCOMMAND AndAlso (m.WParam.ToInt32() And &HFFF0) = SC_MOVE Then
            m.Result = IntPtr.Zero
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private listValue As New List(Of Object)

    Public Sub New(ByVal frm As frmMain)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _frm = frm

    End Sub

    Private Sub dlgPrintPreviewAward_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Top = _frm.Top
        Left = _frm.Left
        Height = _frm.Height
        Width = _frm.Width
        ' A maximized or minimized main form leaves MoveFlag False, which disables both dragging
        ' and bounds syncing.
        MoveFlag = (_frm.WindowState = FormWindowState.Normal)
        pnlPrintPreviewAward.SendToBack()
        lblPreviewInfo.SendToBack()
        pdfPreview.BringToFront()
        bgWorker1.RunWorkerAsync()
    End Sub

    Private Sub dlgPrintPreviewAward_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' Under Mono Move comes while Visible before Load has put the dialog over the main window.
        If _frm Is Nothing OrElse Not MoveFlag Then Return
        ' A visible dialog pulls the main form along to its new bounds; otherwise the dialog is
        ' snapped back onto the main form.
        If Visible AndAlso (_frm.WindowState = FormWindowState.Normal) Then
            _frm.Top = Top
            _frm.Left = Left
            _frm.Height = Height
            _frm.Width = Width
        Else
            Top = _frm.Top
            Left = _frm.Left
            Height = _frm.Height
            Width = _frm.Width
        End If
    End Sub

    Private Sub dlgPrintPreviewAward_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The Try wraps the whole loop, so the first file that fails to delete stops the loop
            ' and leaves the rest in place.
            For Each s As String In Directory.GetFiles(DATABASE_PATH & "\tmp")
                File.Delete(s)
            Next
        Catch ex As Exception
        End Try
        Me.Dispose()
    End Sub

    Private Sub cmbAwardType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbAwardType.SelectedValueChanged

        If cmbAwardType.SelectedValue Is Nothing Then
            Exit Sub
        End If

        Dim mbs As BindingSource = cmbAwardTemplate.DataSource
        ' With type 2 selected the filter reads "種類ID = 2", so the template list keeps only that
        ' type's templates.
        mbs.Filter = "種類ID = " & cmbAwardType.SelectedValue

        pdfPreview.LoadFile("NULL")
        lblPreview.SendToBack()
        For idx As Integer = 1 To cmbAwardType.Items.Count
            ' Panels are named pnlAwardType1 to pnlAwardTypeN, N being the type count; with
            ' SelectedValue 2, only pnlAwardType2 stays visible.
            DirectCast(pnlPrintPreview.Controls("pnlAwardType" & idx), Panel).Visible = (idx = cmbAwardType.SelectedValue)
        Next
    End Sub

    Private Sub cmbAwardTemplate_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbAwardTemplate.SelectedValueChanged
        If cmbAwardType.DataSource Is Nothing Then
            Exit Sub
        End If

        If cmbAwardTemplate.Text = "" Then
            Exit Sub
        End If

        ' An existing .tmp file named after the template skips the worker and leaves btnPrint as
        ' it is.
        If File.Exists(DATABASE_PATH & "\tmp\" & cmbAwardTemplate.Text & ".tmp") Then
            Exit Sub
        End If

        ' A new worker is made on each selection and receives the template text as its argument,
        ' so several can run at once.
        btnPrint.Enabled = False
        Dim bgWorker2 As New System.ComponentModel.BackgroundWorker
        AddHandler bgWorker2.DoWork, AddressOf bgWorker2_DoWork
        AddHandler bgWorker2.RunWorkerCompleted, AddressOf bgWorker2_RunWorkerCompleted
        bgWorker2.RunWorkerAsync(cmbAwardTemplate.Text)
    End Sub

End Class
