' Dialog that starts two up-down controls at a given minute and second and closes with an OK
' result only from the OK button.
Imports System.Data.SqlClient
Imports System.IO.File

Public Class dlgSchedule
    Private intID As Integer = 0
    Private intDistance As Integer = 0
    Private UpdateFlag As Boolean = False

    Public Sub New(ByVal Munite As Integer, ByVal Second As Integer)
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.udTime1.Value = Munite
        Me.udTime2.Value = Second
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Closing a modal form without setting DialogResult leaves the result as Cancel.
        Me.Close()
    End Sub
End Class
