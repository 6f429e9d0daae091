Partial Class frmMain
    Inherits System.Windows.Forms.Form

    '---採点ビュー
    '---結果ビュー
    '---賞状ビュー
    '---種目ビュー
    '---チーム名ビュー
    '---Recドキュメントビュー
    '---種目集計ビュー
End Class
