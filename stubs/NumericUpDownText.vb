' Stands in for what the .NET Framework's UpDownBase does when its text is set, and Mono's leaves out: .NET clears
' ChangingText after setting the text, also when the text stays the same (no TextChanged clears it then); Mono's left it
' set, so after a value was applied the next key typed into the box was not taken as the user's edit, and a single digit
' typed and left with Tab was not applied (the award dialog's 対象順位 kept its ranks). Here a key typed into the box
' clears it first, as it is clear in .NET. Only under Mono.
Partial Public Class dlgPrintPreviewAward

    Private Shared ReadOnly PROPERTY_CHANGING_TEXT As Reflection.PropertyInfo = GetType(UpDownBase).GetProperty("ChangingText", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

    Private Sub udAwardRank_KeyPress(sender As Object, e As KeyPressEventArgs) Handles udAwardRank1.KeyPress, udAwardRank3.KeyPress, udAwardRank4.KeyPress
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso PROPERTY_CHANGING_TEXT IsNot Nothing Then PROPERTY_CHANGING_TEXT.SetValue(sender, False)
    End Sub

End Class
