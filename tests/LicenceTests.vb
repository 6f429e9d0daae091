''' <summary>
''' ライセンスキーの検査（ModuleKey）：キーは作らず、誤ったキーが拒否されることだけを確かめる
''' </summary>
Public Class LicenceTests

    <Fact>
    Public Sub KeyCheck_RefusesWrongKey()
        Dim strID As String = Swimmy.ModuleKey.GetID("1")
        ' Both an empty key and the ID itself used as the key must be refused.
        Assert.False(Swimmy.ModuleKey.KeyCheck(strID, ""))
        Assert.False(Swimmy.ModuleKey.KeyCheck(strID, strID))
    End Sub

End Class
