' Stands in for what the .NET Framework's message box does with a letter typed into it (nothing), where Mono's reads
' its third button for the letter I (the Ignore button's shortcut): a box with fewer than three buttons has none, and
' the NullReferenceException ended the program (an OK-only box, 確認's OK / Cancel). Here the letter I typed into such
' a box is dropped before Mono's box sees it. Only under Mono; set up with the main window.
Partial Public Class frmMain

    Private Class MessageBoxChar
        Implements IMessageFilter

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Const WM_CHAR As Integer = &H102
            If m.Msg <> WM_CHAR OrElse Char.ToUpperInvariant(ChrW(m.WParam.ToInt32() And &HFFFF)) <> "I"c Then Return False
            Dim ctl As Control = Control.FromHandle(m.HWnd)
            Dim box As Form = If(ctl Is Nothing, Nothing, ctl.FindForm())
            Return box IsNot Nothing AndAlso box.GetType().Name = "MessageBoxForm" AndAlso box.Controls.Count < 3
        End Function

    End Class

    Shared Sub New()
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Application.AddMessageFilter(New MessageBoxChar())
    End Sub

End Class
