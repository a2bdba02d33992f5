''' <summary>
''' Builds ten arithmetic practice expressions when constructed, and ResultQuestion returns them.
''' GetQues calls the ten builders in a fixed order, and each appends one string to the shared
''' Question list, so the list holds items 0 to 9. Each builder draws operands from Random and fixed
''' candidate lists. It turns integers into decimals by dividing by 10 or 100, then joins the
''' numbers with ×, ÷ and / into text. GetCloseLargeFactor, GetFactor and GCD pick divisors and
''' coprime values, so the numbers in one expression share factors.
''' </summary>
Public Class GetQues3
    Dim Question As New List(Of String)
    Public Sub New()
        '問題作成
        GetQues()
    End Sub
    Public Function ResultQuestion() As List(Of String)
        ' Returns the field itself, not a copy, so changes made by the caller appear in this
        ' object's list.
        Return Question
    End Function
    Private Sub GetQues()
        BuildQuestion1()
        BuildQuestion2()
        BuildQuestion3()
        BuildQuestion4()
        BuildQuestion5()
        BuildQuestion6()
        BuildQuestion7()
        BuildQuestion8()
        BuildQuestion9()
        BuildQuestion10()
    End Sub
    Private Sub BuildQuestion10()
        Dim R As New Random
        Dim N1 = R.Next(2, 10)
        ' A is a multiple of N1, so the final division by N1 comes out even; N1 = 3 and a draw of
        ' 4 give A = 12 and text such as 1.2×0.15÷3.
        Dim A = N1 * R.Next(N1, 10)
        Dim B = 10
        Dim AryC = {5, 15, 25}
        Dim C = AryC(R.Next(0, AryC.Length))
        Dim D = 100
        Dim Part1 = A / B
        Dim Part2 = C / D
        Dim Q = Part1 & "×" & Part2 & "÷" & N1
        Question.Add(Q)
    End Sub
    Private Sub BuildQuestion9()
        Dim R As New Random
        Dim AryA1 = {125, 175}
        Dim A1 = AryA1(R.Next(0, 2))
        Dim A2 = 100
        Dim B1 As Integer
        ' B1 is A1 divided by 25, so 5÷1.25 and 7÷1.75 both equal 4.
        If A1 = 125 Then
            B1 = 5
        ElseIf A1 = 175 Then
            B1 = 7
        End If
        Dim B2 = 10
        Dim C1 = 2
        ' Starting C1 at 2 forces at least one draw, and only the odd digits 1, 3, 5, 7 or 9 end
        ' the loop.
        While C1 Mod 2 = 0
            C1 = R.Next(0, 10)
        End While
        Dim Part1 = A1 / A2
        Dim Part2 = C1 / B2
        Dim Q = B1 & "÷" & Part1 & "×" & Part2
        Question.Add(Q)
    End Sub
    Private Sub BuildQuestion8()
        Dim R As New Random
        Dim AryA1 = {28, 35, 42, 45, 56, 63, 72}
        Dim A1 = AryA1(R.Next(0, AryA1.Length))
        Dim A2 = 100
        Dim B1 = R.Next(2, 5)
        Dim B2 = 100
        ' B2 starts at 100 so the loop runs. For every listed A1 the helper returns 7, 8 or 9, so
        ' B2 is 14 to 27 and the first draw passes; 56 gives 8, times 2 is 16, shown as
        ' 0.56×3÷1.6.
        While B2 >= 100 OrElse B2 Mod 10 = 0
            B2 = GetCloseLargeFactor(A1) * R.Next(2, 4)
        End While
        Dim C2 = 10
        Dim Part1 = A1 / A2
        Dim Part2 = B2 / C2
        Dim Q = Part1 & "×" & B1 & "÷" & Part2
        Question.Add(Q)
    End Sub
    Private Sub BuildQuestion7()
        Dim R As New Random
        Dim Alist = {12, 18, 24, 27, 42, 46, 54, 63}
        Dim A1 = Alist(R.Next(0, Alist.Length))
        Dim A2 = 100
        Dim B1 = 10
        ' For example, A1 = 12 gives B2 = 4 and text such as 0.4÷10/3÷0.12.
        Dim B2 = GetCloseLargeFactor(A1)
        Dim C2 = 10
        Dim Clist = {3, 9, 11, 13}
        Dim D1 = Clist(R.Next(0, Clist.Length))
        Dim Part1 = B2 / B1
        Dim Part2 = A1 / A2
        Dim Q = Part1 & "÷" & C2 & "/" & D1 & "÷" & Part2
        Question.Add(Q)
    End Sub
    Private Sub BuildQuestion6()
        Dim R As New Random
        Dim AryA = {14, 15, 21, 25, 35}
        Dim A1 = AryA(R.Next(0, AryA.Length))
        Dim A2 = 10
        Dim B1 = R.Next(3, 10)
        Dim B2 = B1
        ' B2 starts equal to B1, which is at least 3, so at least one draw of a coprime numerator
        ' happens.
        While GCD(B2, B1) <> 1
            B2 = R.Next(1, 10)
        End While
        Dim C1 = GetFactor(A1)
        Dim C2 = C1
        While GCD(C1, C2) <> 1
            ' GetFactor(10) is 2 or 5, so C2 is one of 4, 6, 8, 10, 15 or 20. C1 is 2, 3, 5 or 7
            ' for the listed A1, so a coprime C2 always exists.
            C2 = GetFactor(A2) * R.Next(2, 5)
        End While
        Dim Part1 = A1 / A2
        Dim Q = B2 & "/" & B1 & "÷" & C1 & "/" & C2 & "×" & Part1
        Question.Add(Q)
    End Sub
    Private Sub BuildQuestion5()
        Dim R As New Random
        Dim AryA = {14, 15, 21, 25, 35}
        Dim A1 = AryA(R.Next(0, AryA.Length))
        Dim A2 = 10
        Dim B1 = GetFactor(A1)
        Dim B2 = B1
        While GCD(B2, B1) <> 1
            B2 = R.Next(1, 10)
        End While
        Dim C1 = 5
        Dim C2 = 5
        ' Excluding 5 keeps the second fraction from equalling 1.
        While C2 = 5
            C2 = R.Next(2, 10)
        End While
        Dim Part1 = A1 / A2
        Dim Q = B2 & "/" & B1 & "×" & C1 & "/" & C2 & "×" & Part1
        Question.Add(Q)
    End Sub
    Private Sub BuildQuestion4()
        Dim R As New Random
        Dim Alist = {12, 18, 24, 36, 42}
        Dim A1 = Alist(R.Next(0, Alist.Length))
        Dim A2 = 10
        Dim B1 = 2 * R.Next(2, 7)
        Dim C2 = R.Next(2, 5)
        ' A1 = 12, B1 = 6 and C2 = 3 give 1.2÷6÷0.36.
        Dim C1 = C2 * A1
        Dim C3 = 100
        Dim Part1 = A1 / A2
        Dim Part2 = C1 / C3
        Dim Q = Part1 & "÷" & B1 & "÷" & Part2
        Question.Add(Q)
    End Sub
    Private Sub BuildQuestion3()
        Dim R As New Random
        Dim Alist = {12, 18, 26, 38, 42}
        Dim A1 = Alist(R.Next(0, Alist.Length))
        Dim A2 = 10
        ' Every listed A1 is even, so the halving is exact; 26 with C2 = 4 gives 0.13×4÷2.6.
        Dim B1 = A1 \ 2
        Dim C1 = 100
        Dim C2 = R.Next(2, 10)
        Dim Part1 = B1 / C1
        Dim Part2 = A1 / A2
        Dim Q = Part1 & "×" & C2 & "÷" & Part2
        Question.Add(Q)
    End Sub
    Private Sub BuildQuestion2()
        Dim R As New Random
        Dim Alist = {21, 27, 36, 56, 63}
        Dim A1 = Alist(R.Next(0, Alist.Length))
        Dim A2 = 10
        Dim B1 = GetCloseLargeFactor(A1)
        Dim B2 = 10
        Dim GCD1 = GCD(B1, B2)
        ' Reduces the fraction over 10; 36 gives factor 6, and 6/10 becomes 3/5.
        B1 \= GCD1
        B2 \= GCD1
        Dim C1 = B1
        ' C1 must differ from B1 and be coprime with A1; for 36 with B1 = 3, only 5 or 7 remain.
        While C1 = B1 OrElse GCD(C1, A1) <> 1
            C1 = R.Next(2, 10)
        End While
        Dim Part1 = A1 / A2
        Dim Q = B1 & "/" & B2 & "÷" & C1 & "÷" & Part1
        Question.Add(Q)
    End Sub
    Private Sub BuildQuestion1()
        Dim R As New Random
        Dim N = R.Next(2, 4)
        Dim Prelist = {2, 3, 4, 5, 6, 7, 8, 9}
        Dim Pre1 = Prelist(R.Next(0, Prelist.Length))
        Dim Pre2 = 10
        Dim GCD1 = GCD(Pre1, Pre2)
        ' Reducing keeps Part1 equal to the drawn digit over 10; 8 becomes 4/5 and still prints
        ' 0.8.
        Pre1 \= GCD1
        Pre2 \= GCD1
        Dim Prelist2 = GetFactor(Pre1)
        Dim Pre3 = Prelist2
        ' Pre3 starts equal to Prelist2, so at least one draw happens. With 4/5 and Prelist2 = 2,
        ' only 3, 7 or 9 pass, giving text such as 3×2/7÷0.8.
        While GCD(Prelist2, Pre3) <> 1 _
            OrElse Prelist2 = Pre3 _
            OrElse Pre3 = Pre2
            Pre3 = R.Next(2, 10)
        End While
        GCD1 = GCD(Prelist2, Pre3)
        Prelist2 \= GCD1
        Pre3 \= GCD1
        Dim Part1 = Pre1 / Pre2
        Dim Q = N & "×" & Prelist2 & "/" & Pre3 & "÷" & Part1
        Question.Add(Q)
    End Sub
    Private Function GetCloseLargeFactor(Number As Integer) As Integer
        Dim CloseLargeFactor As Integer
        ' CInt rounds, so Nsqrt can exceed the true root; 63 gives 8.
        Dim Nsqrt = CInt(Math.Sqrt(Number))
        For i = 1 To Nsqrt
            Dim F1 = Number
            If Number Mod i = 0 Then
                Dim F2 = Number \ i
                ' F1 is redeclared as Number on each pass, so this test holds for every divisor.
                ' The result is Number \ i for the largest divisor i up to Nsqrt; 28 gives 7 and
                ' 36 gives 6.
                If F1 > F2 - i Then
                    F1 = F2 - i
                    CloseLargeFactor = F2
                End If
            End If
        Next
        Return CloseLargeFactor
    End Function
    Private Function GetFactor(N As Integer) As Integer
        Dim pd As New List(Of Integer)
        Dim Nsqrt = CInt(Math.Sqrt(N))
        For i = 1 To Nsqrt
            If N Mod i = 0 Then
                pd.Add(i) : pd.Add(N \ i)
            End If
        Next
        Dim r As New Random
        ' Divisors are stored in pairs, starting with 1 and N. With only that pair, as for a prime
        ' or 1, N itself is returned; otherwise indexes from 2 on skip 1 and N, so 14 yields 2 or
        ' 7 and 25 yields 5.
        If pd.Count = 2 Then
            Return pd(r.Next(1, pd.Count))
        Else
            Return pd(r.Next(2, pd.Count))
        End If
    End Function
    Public Function GCD(N1 As Integer, N2 As Integer) As Integer '最大公約数
        N1 = Math.Abs(N1) : N2 = Math.Abs(N2)
        Dim Gcm As Integer
        ' Trial division up to the larger value keeps the last common divisor found; (0, 6) gives
        ' 6 and (0, 0) gives 0.
        For Nmin = 1 To Math.Max(N1, N2)
            If N1 Mod Nmin = 0 AndAlso N2 Mod Nmin = 0 Then Gcm = Nmin
        Next Nmin
        Return Gcm
    End Function
    Public Function LCM(N1 As Integer, N2 As Integer) As Integer '最小公倍数
        ' For example, 4 and 6 give 24 \ 2 = 12.
        Return Math.Abs(N1 * N2 \ GCD(N1, N2))
    End Function
End Class
