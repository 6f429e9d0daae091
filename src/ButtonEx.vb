''' <summary>
''' メニューのボタン（フォーカス枠を描かないボタン）
''' </summary>
Public Class ButtonEx
    Inherits Button

    Protected Overrides ReadOnly Property ShowFocusCues As Boolean
        Get
            Return False
        End Get
    End Property

End Class
