' Stands in for ContainerControl.Validate of the .NET Framework, which Mono's only reports as not yet implemented (it
' returns True and validates nothing): .NET raises Validating on the active control and its containers up to the form,
' and returns False when one cancels it. frmMain calls it before 開く, 新規作成, 復元, 終了, インポート and エクスポート,
' so a row pending in a grid (validated in its Validating, DataGridViewRowEvents.vb) is stored in the meet it was typed
' in, or refused with the program's message and the command stopped (under Mono it went to the next meet opened).
' Also .NET's key preview while a grid cell is edited: a key the editing control takes goes on to the form's KeyPreview
' (Ctrl+O, Ctrl+N ...); Mono's grid ended the preview there, so those keys did nothing while a cell was edited.
' Only under Mono.
Partial Public Class frmMain

    Private Shared ReadOnly METHOD_ON_VALIDATING As Reflection.MethodInfo = GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

    Private Shadows Function Validate() As Boolean
        If Type.GetType("Mono.Runtime") Is Nothing Then Return MyBase.Validate()
        Dim ctl As Control = ActiveControl
        Do While TypeOf ctl Is ContainerControl AndAlso CType(ctl, ContainerControl).ActiveControl IsNot Nothing
            ctl = CType(ctl, ContainerControl).ActiveControl
        Loop
        Dim e As New System.ComponentModel.CancelEventArgs()
        Do While ctl IsNot Nothing AndAlso ctl IsNot Me AndAlso Not e.Cancel
            If ctl.CausesValidation Then METHOD_ON_VALIDATING.Invoke(ctl, New Object() {e})
            ctl = ctl.Parent
        Loop
        Return Not e.Cancel
    End Function

End Class

Partial Public Class DataGridViewEX

    Private Shared ReadOnly METHOD_PROCESS_KEY_PREVIEW As Reflection.MethodInfo = GetType(Control).GetMethod("ProcessKeyPreview", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        Dim editing As IDataGridViewEditingControl = TryCast(EditingControl, IDataGridViewEditingControl)
        If MONO_RUNTIME AndAlso m.Msg = &H100 AndAlso IsCurrentCellInEditMode AndAlso editing IsNot Nothing AndAlso Parent IsNot Nothing AndAlso
            editing.EditingControlWantsInputKey(CType(m.WParam.ToInt32(), Keys) Or ModifierKeys, False) Then Return CBool(METHOD_PROCESS_KEY_PREVIEW.Invoke(Parent, New Object() {m}))
        Return MyBase.ProcessKeyPreview(m)
    End Function

End Class
