''' <summary>
''' メニューのボタン（フォーカスを取らず、フォーカス枠も描かないボタン）
''' </summary>
Public Class ButtonEx
    Inherits Button

    ' クリックしてもフォーカスを取らない（切り取り・コピー・貼り付けが選択中のグリッドに対して働くように）
    Public Sub New()
        SetStyle(ControlStyles.Selectable, False)
    End Sub

    ''' <summary>
    ''' Returning False suppresses the dotted focus rectangle, which matches the button's
    ''' non-selectable style.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowFocusCues As Boolean
        Get
            Return False
        End Get
    End Property

End Class
