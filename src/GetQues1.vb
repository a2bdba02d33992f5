Public Class GetQues1
    Dim Question As New List(Of String)
    Public Sub New()
        '問題作成
        GetQues()
    End Sub
    Public Function ResultQuestion() As List(Of String)
        Return Question
    End Function
    ''' <summary>
    ''' 小数の最後の位に使う数字。0 は使わない。
    ''' </summary>
    Protected Overridable Function LastDigits() As Integer()
        Return {1, 2, 3, 4, 5, 6, 7, 8, 9}
    End Function
    Private Sub GetQues()
        ' Ten decimals with one digit before the point: questions 1 to 5 have one place after it
        ' (2.3), questions 6 to 10 have two (1.08).
        Dim R As New Random
        Dim Digits = LastDigits()
        For i = 1 To 10
            Dim Q = R.Next(0, 10) & "."
            If i > 5 Then
                Q &= R.Next(0, 10)
            End If
            Q &= Digits(R.Next(0, Digits.Length))
            Question.Add(Q)
        Next
    End Sub
End Class
