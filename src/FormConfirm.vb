''' <summary>
''' 成績のクリアの確認。はい (Yes)・いいえ (No) は FormTryOrNot と同じ。
''' </summary>
Public Class FormConfirm
    Inherits FormTryOrNot

    Private Sub FormConfirm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "成績のクリア"
        LblMsg.Text = "今までの成績を消しますか？"
    End Sub
End Class
