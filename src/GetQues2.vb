''' <summary>
''' ステージ２の問題。GetQues1 と同じ形で、必ず約分できる小数だけにする。
''' </summary>
Public Class GetQues2
    Inherits GetQues1
    ' The numerator ends in an even digit or 5, so it shares 2 or 5 with the denominator 10 or
    ' 100: 0.4 = 4/10 = 2/5, 0.25 = 25/100 = 1/4.
    Protected Overrides Function LastDigits() As Integer()
        Return {2, 4, 5, 6, 8}
    End Function
End Class
