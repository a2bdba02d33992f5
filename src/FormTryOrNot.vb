''' <summary>
''' ステージを終えた時に「もう一度 やりますか？」と聞く。はい は Yes、いいえ は No で閉じる。
''' </summary>
Public Class FormTryOrNot
End Class
