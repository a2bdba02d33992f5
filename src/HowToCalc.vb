''' <summary>
''' Builds step-by-step worked solutions for fraction exercises. The constructor reads the current
''' stage from FormMain.NowStage and immediately runs Calc on the given formula, which fills two
''' lists in step. Every Advice entry (a Japanese hint) is followed by exactly one RightAnswer entry
''' (the expected formula after that step), so the two lists stay equal in length and pair up by
''' index. Stage 1 turns a decimal into a fraction over 10 or 100, and stage 2 also reduces it.
''' Stage 3 rewrites a three-operand ×/÷ expression into fractions, reduces them, inverts divisors,
''' multiplies and simplifies, with GCD behind every reduction and GetReductionResultPattern listing
''' each cross-cancelled form a learner might reach.
''' </summary>
Public Class HowToCalc
    ''' <summary>
    ''' Hint texts, one per solution step; index i explains the step whose expected result is
    ''' RightAnswer(i).
    ''' </summary>
    Dim Advice As New List(Of String) '解き方のアドバイスが入るリスト
    ''' <summary>
    ''' Expected formula after each step, in order; when several forms are acceptable they share one
    ''' entry, joined with "Or".
    ''' </summary>
    Dim RightAnswer As New List(Of String) '正解式が入るリスト

#Region "文字列定数"
    ''' <summary>
    ''' The same marker characters appear literally inside the advice strings below, for example ó
    ''' before the do-not-reduce warning and ó, ð, ò around the highlighted factors in the reduction
    ''' example.
    ''' </summary>
    Private Const Blk As String = "ð" '黒文字
    Private Const Gry As String = "ñ" 'グレー
    Private Const Blu As String = "ò" '青文字
    Private Const Red As String = "ó" '赤文字
    Private Const Grn As String = "ô" '緑文字
    Private Const Yel As String = "õ" '黄文字
    Private Const EqAlign As String = "$" '＝の位置調節
    Private Const EqSp As String = "?" '＝の前後の間あけ
#End Region
    ''' <summary>
    ''' Captured once in the constructor before Calc runs; Calc only handles 1, 2 and 3, so any
    ''' other value leaves both lists empty.
    ''' </summary>
    Private Stage As Integer 'FormMain現在のStage

    '計算過程呼び出し
    Sub New(Formula As String)
        ' Stage must be set before Calc because Calc picks its branch from it; the whole solution
        ' is computed here, so the object is complete as soon as it is constructed.
        Stage = FormMain.NowStage
        Calc(Formula)

    End Sub

    '公開関数・アドバイスの結果を返す
    Function ResultAdvice() As List(Of String)
        ' Returns the list instance itself, so anything a caller changes in it is seen by later
        ' calls too.
        Return Advice
    End Function

    '公開関数　正解の結果を返す
    Function ResultRightAnswer() As List(Of String)
        Return RightAnswer
    End Function

    '以下計算 ======================================================
    Private Sub Calc(Formula As String)

        Select Case Stage

            Case 1
                ' Expects a decimal containing a point, such as "0.2" or "1.25"; the whole part is
                ' scaled up and added to the digits after the point.
                Dim St1Str() As String = Formula.Split(".")
                ' Only a one-digit fraction part gets denominator 10; a fraction part of any other
                ' length takes the 100 branch.
                If St1Str(1).Length = 1 Then '1ケタの場合の処理
                    Advice.Add(
                        "小数点以下のケタ数の数の「0」を「1」に" & vbCr &
                        "つけた数が分母になり、分子は小数点をと" & vbCr &
                        "った数になります。" & vbCr &
                        "例　0.2の場合、小数点以下のケタ数は「1」" & vbCr &
                        "　　なので１に０を「1」個つけた10が分母" & vbCr &
                        "　　になり、分子は0.2の小数点を取った02、" & vbCr &
                        "　　つまり2になります。" & vbCr &
                        "　　0.2=2/10")
                    ' Example: "0.2" gives 0*10+2 = 2, so the answer is 2/10; "1.3" gives 13/10.
                    Dim Numer As Integer = CInt(St1Str(0)) * 10 + CInt(St1Str(1))
                    Dim Denomi As Integer = 10
                    Formula = CStr(Numer) & "/" & CStr(Denomi)
                    RightAnswer.Add(Formula)

                Else '2ケタの場合
                    Advice.Add(
                        "小数点以下の桁数が2になっています。" & vbCr &
                        "「1」に「0」を2つ分つけた「100」が" & vbCr &
                        "分母になります。" & vbCr &
                        "例　0．12＝12/100")
                    ' Example: "0.12" gives 0*100+12 = 12/100, and "1.25" gives 1*100+25 =
                    ' 125/100.
                    Dim Numer As Integer = CInt(St1Str(0)) * 100 + CInt(St1Str(1))
                    Dim Denomi As Integer = 100
                    Formula = CStr(Numer) & "/" & CStr(Denomi)
                    RightAnswer.Add(Formula)
                End If


            ' Stage 2 repeats the stage 1 conversion and then reduces the result, so it produces
            ' two advice/answer pairs.
            Case 2
                Dim St2Str() As String = Formula.Split(".")
                Dim Numer As Integer
                Dim Denomi As Integer
                If St2Str(1).Length = 1 Then '1ケタの場合の処理
                    Advice.Add(
                        "小数点以下のケタ数の数の「0」を「1」に" & vbCr &
                        "つけた数が分母になり、分子は小数点をと" & vbCr &
                        "った数になります。" & vbCr &
                        "例　0.2の場合、小数点以下のケタ数は「1」" & vbCr &
                        "　　なので１に０を「1」個つけた10が分母" & vbCr &
                        "　　になり、分子は0.2の小数点を取った02、" & vbCr &
                        "　　つまり2になります。" & vbCr &
                        "　　0.2=2/10")
                    Numer = CInt(St2Str(0)) * 10 + CInt(St2Str(1))
                    Denomi = 10
                    Formula = CStr(Numer) & "/" & CStr(Denomi)
                    RightAnswer.Add(Formula)

                Else '2ケタの場合
                    Advice.Add(
                        "小数点以下の桁数が2になっています。" & vbCr &
                        "「1」に「0」を2つ分つけた「100」が" & vbCr &
                        "分母になります。" & vbCr &
                        "例　0.12＝12/100")
                    Numer = CInt(St2Str(0)) * 100 + CInt(St2Str(1))
                    Denomi = 100
                    Formula = CStr(Numer) & "/" & CStr(Denomi)
                    RightAnswer.Add(Formula)

                End If

                '約分
                St2Str = Formula.Split("/")
                ' Numerator and denominator are read back from the string just built, so both
                ' branches above share the same reduction code.
                Numer = CInt(St2Str(0))
                Denomi = CInt(St2Str(1))
                Dim msg As String =
                    "分子" & CStr(Numer) & "と分母" & CStr(Denomi) &
                     "の最大公約数で" & vbCr & "わります。"
                Advice.Add(msg)

                ' Example: 25/100 has GCD 25, giving 1/4; when the GCD is 1 the division changes
                ' nothing and the same fraction is still added as the second answer.
                Dim GcdNum As Integer = GCD(Numer, Denomi)
                Numer \= GcdNum
                Denomi \= GcdNum
                Formula = CStr(Numer) & "/" & CStr(Denomi)
                RightAnswer.Add(Formula)

                Exit Select


            Case 3

                ' Stage 3 expects exactly three operands joined by two signs, each × or ÷; an
                ' operand may be a decimal, an integer or a fraction already written with "/".
                Advice.Add("小数や整数を" &
                           "分数になおします。" & vbCr &
                           "小数　0.2=2/10　1.23=123/100" & vbCr &
                           "整数　3=3/1" & vbCr &
                           "ó約分しないでください。")

                '文字列分解、文字別変数に格納
                Dim c() As Char = {"×", "÷"}
                ' Splitting on both signs at once puts the operands in order in sStr(0) to
                ' sStr(2); the formula must hold two signs so that sStr(2) exists.
                Dim sStr() As String = Formula.Split(c)
                Dim Num1 As String = sStr(0)
                Dim Num2 As String = sStr(1)
                Dim Num3 As String = sStr(2)

                '記号だけの文字列を作り変数に代入
                Dim reg As New System.Text.RegularExpressions.Regex("[\d./]")
                Dim SgnOnly As String
                ' Deleting digits, points and slashes leaves only the signs, e.g. "0.2×3÷5/4"
                ' becomes "×÷", so Sgn1 sits between operands 1 and 2 and Sgn2 between operands 2
                ' and 3.
                SgnOnly = reg.Replace(Formula, "")
                Dim Sgn1 As String
                Dim Sgn2 As String
                Sgn1 = SgnOnly.Substring(0, 1)
                Sgn2 = SgnOnly.Substring(1, 1)

                '数字を分数にする
                Dim Numer1 As Integer
                Dim Denomi1 As Integer
                ' The point is dropped to form the numerator: length 4 such as "1.23" gives
                ' 123/100 and length 3 such as "0.2" gives 2/10; a decimal of another length is
                ' left as written, integers get denominator 1 and fractions pass through
                ' unchanged.
                If Num1.Contains(".") Then
                    If Num1.Length = 4 Then
                        Numer1 = CInt(Num1.Replace(".", ""))
                        Denomi1 = 100
                        Num1 = CStr(Numer1) & "/" & CStr(Denomi1)
                    ElseIf Num1.Length = 3 Then
                        Numer1 = CInt(Num1.Replace(".", ""))
                        Denomi1 = 10
                        Num1 = CStr(Numer1) & "/" & CStr(Denomi1)
                    End If
                ElseIf Not Num1.Contains("/") Then
                    Numer1 = CInt(Num1)
                    Denomi1 = 1
                    Num1 = CStr(Numer1) & "/" & CStr(Denomi1)
                End If

                Dim Numer2 As Integer
                Dim Denomi2 As Integer
                ' Same conversion as for the first operand.
                If Num2.Contains(".") Then
                    If Num2.Length = 4 Then
                        Numer2 = CInt(Num2.Replace(".", ""))
                        Denomi2 = 100
                        Num2 = CStr(Numer2) & "/" & CStr(Denomi2)
                    ElseIf Num2.Length = 3 Then
                        Numer2 = CInt(Num2.Replace(".", ""))
                        Denomi2 = 10
                        Num2 = CStr(Numer2) & "/" & CStr(Denomi2)
                    End If
                ElseIf Not Num2.Contains("/") Then
                    Numer2 = CInt(Num2)
                    Denomi2 = 1
                    Num2 = CStr(Numer2) & "/" & CStr(Denomi2)
                End If

                Dim Numer3 As Integer
                Dim Denomi3 As Integer
                ' Same conversion as for the first operand.
                If Num3.Contains(".") Then
                    If Num3.Length = 4 Then
                        Numer3 = CInt(Num3.Replace(".", ""))
                        Denomi3 = 100
                        Num3 = CStr(Numer3) & "/" & CStr(Denomi3)
                    ElseIf Num3.Length = 3 Then
                        Numer3 = CInt(Num3.Replace(".", ""))
                        Denomi3 = 10
                        Num3 = CStr(Numer3) & "/" & CStr(Denomi3)
                    End If
                ElseIf Not Num3.Contains("/") Then
                    Numer3 = CInt(Num3)
                    Denomi3 = 1
                    Num3 = CStr(Numer3) & "/" & CStr(Denomi3)
                End If

                '結果となる数式をFormulaに格納
                Formula = Num1 & Sgn1 & Num2 & Sgn2 & Num3
                ' First answer: all operands as unreduced fractions with the original signs, e.g.
                ' 2/10×3/1÷5/4, matching the advice not to reduce yet.
                RightAnswer.Add(Formula)

                '分子・分母　取得
                sStr = Num1.Split("/")
                ' All three fractions are parsed again from text, because operands that were
                ' already fractions skipped the branches that set their Numer and Denomi
                ' variables.
                Numer1 = CInt(sStr(0))
                Denomi1 = CInt(sStr(1))
                sStr = Num2.Split("/")
                Numer2 = CInt(sStr(0))
                Denomi2 = CInt(sStr(1))
                sStr = Num3.Split("/")
                Numer3 = CInt(sStr(0))
                Denomi3 = CInt(sStr(1))
                '各分母分子は約数か
                '約分必要であれば
                '約分(分子分母同時）する
                If GCD(Numer1, Denomi1) <> 1 OrElse
                   GCD(Numer2, Denomi2) <> 1 OrElse
                   GCD(Numer3, Denomi3) <> 1 Then
                    ' Each operand is reduced by its own GCD only; AdviceStr collects the
                    ' positions of the changed operands in ascending order, e.g. "13" for the
                    ' first and third, and picks the advice text that names their unreduced forms.
                    Dim AdviceStr As String = ""
                    Dim fNum1 As String = Num1
                    Dim fNum2 As String = Num2
                    Dim fNum3 As String = Num3
                    Dim ADV As String
                    If GCD(Numer1, Denomi1) <> 1 Then
                        Dim Gcd1 As Integer = GCD(Numer1, Denomi1)
                        Numer1 \= Gcd1
                        Denomi1 \= Gcd1
                        fNum1 = CStr(Numer1) & "/" & CStr(Denomi1)
                        AdviceStr = "1"
                    End If

                    If GCD(Numer2, Denomi2) <> 1 Then
                        Dim Gcd2 As Integer = GCD(Numer2, Denomi2)
                        Numer2 \= Gcd2
                        Denomi2 \= Gcd2
                        fNum2 = CStr(Numer2) & "/" & CStr(Denomi2)
                        AdviceStr &= "2"
                    End If

                    If GCD(Numer3, Denomi3) <> 1 Then
                        Dim Gcd3 As Integer = GCD(Numer3, Denomi3)
                        Numer3 \= Gcd3
                        Denomi3 \= Gcd3
                        fNum3 = CStr(Numer3) & "/" & CStr(Denomi3)
                        AdviceStr &= "3"
                    End If
                    ADV = ""
                    Select Case AdviceStr
                        Case "1"
                            ADV = Num1
                        Case "2"
                            ADV = Num2
                        Case "3"
                            ADV = Num3
                        Case "12"
                            ADV = Num1 & "と" & Num2
                        Case "13"
                            ADV = Num1 & "と" & Num3
                        Case "23"
                            ADV = Num2 & "と" & Num3
                        Case "123"
                            ADV = Num1 & "と" & Num2 & "と" & Num3
                    End Select
                    ' Example: 2/10×3/1÷5/4 reduces only the first operand (GCD 2), so the advice
                    ' names 2/10 and the answer becomes 1/5×3/1÷5/4.
                    Advice.Add(ADV & "を約分します。")
                    Formula = fNum1 & Sgn1 & fNum2 & Sgn2 & fNum3
                    RightAnswer.Add(Formula)
                    ' Later steps read Num1 to Num3, so from here on they must hold the reduced
                    ' operands.
                    Num1 = fNum1
                    Num2 = fNum2
                    Num3 = fNum3

                End If

                '記号÷の場合の処理　逆数にして×にする
                If Sgn1 = "÷" OrElse
                   Sgn2 = "÷" Then

                    ' Runs only when at least one sign is ÷; otherwise no reciprocal step is added
                    ' and the solution has one pair fewer.
                    Advice.Add("わる数を逆数にしてかけます。" & vbCr &
                               "5/1ó÷5/4ð×9/10=5/1ó×4/5ð×9/10")

                    ' Num1 is never inverted because a sign affects only the operand to its right;
                    ' Num2 and Num3 are parsed again since the reduction step may have changed
                    ' them.
                    sStr = Num2.Split("/")
                    Numer2 = CInt(sStr(0))
                    Denomi2 = CInt(sStr(1))
                    sStr = Num3.Split("/")
                    Numer3 = CInt(sStr(0))
                    Denomi3 = CInt(sStr(1))

                    ' Example: Sgn1 = ÷ with Num2 = 5/4 swaps it to 4/5.
                    If Sgn1 = "÷" Then '逆数 入れ替え
                        Dim swap As Integer = Numer2
                        Numer2 = Denomi2
                        Denomi2 = swap
                    End If

                    If Sgn2 = "÷" Then
                        Dim swap As Integer = Numer3
                        Numer3 = Denomi3
                        Denomi3 = swap
                    End If

                    Num2 = CStr(Numer2) & "/" & CStr(Denomi2)
                    Num3 = CStr(Numer3) & "/" & CStr(Denomi3)

                    ' Both signs are now ×, e.g. 1/5×3/1÷5/4 becomes 1/5×3/1×4/5.
                    Formula = Num1 & "×" & Num2 & "×" & Num3
                    RightAnswer.Add(Formula)
                End If

                '全要素×の場合の処理
                Advice.Add("分子どうし、分母どうしかけます。" & vbCr &
                           "27/5×1/20×1/9=[27×1×1]/[5×20×9]")

                'Numer Denomi 格納
                sStr = Num1.Split("/")
                ' All operands are read again so the product step sees the reciprocal swaps as
                ' well as the reductions.
                Numer1 = CInt(sStr(0))
                Denomi1 = CInt(sStr(1))
                sStr = Num2.Split("/")
                Numer2 = CInt(sStr(0))
                Denomi2 = CInt(sStr(1))
                sStr = Num3.Split("/")
                Numer3 = CInt(sStr(0))
                Denomi3 = CInt(sStr(1))

                '5/1×1/20×1/9=[5×1×1]/[1×20×9]
                Formula = "[" & CStr(Numer1) & "×" & CStr(Numer2) & "×" & CStr(Numer3) & "]" & "/" &
                          "[" & CStr(Denomi1) & "×" & CStr(Denomi2) & "×" & CStr(Denomi3) & "]"
                ' Unevaluated product, e.g. [1×3×4]/[5×1×5].
                RightAnswer.Add(Formula)

                '分子、分母が割り切れるなら約分する
                Dim CanBeReduced As Boolean
                ' Only numerator/denominator pairs from different operands are tested, because
                ' each operand was already reduced against itself; a factor of 1 never qualifies
                ' since its GCD with anything is 1.
                If GCD(Numer1, Denomi2) <> 1 OrElse
                   GCD(Numer1, Denomi3) <> 1 OrElse
                   GCD(Numer2, Denomi1) <> 1 OrElse
                   GCD(Numer2, Denomi3) <> 1 OrElse
                   GCD(Numer3, Denomi1) <> 1 OrElse
                   GCD(Numer3, Denomi2) <> 1 Then
                    CanBeReduced = True
                Else
                    CanBeReduced = False
                End If

                If CanBeReduced = True Then
                    Advice.Add("分子、分母を約分します。" & vbCr &
                                "[ó2ð×1×ò3ð]/[ò3ð×5×ó4ð]=[1×1×1]/[1×5×2]")

                    ' Different orders of cross-cancelling can end in different strings of equal
                    ' value, so every distinct result is joined with "Or" as the accepted answer;
                    ' IndexOf finds the first element correctly because Distinct left no
                    ' duplicates.
                    Dim Patterns As List(Of String) = GetReductionResultPattern(Numer1, Numer2, Numer3, Denomi1, Denomi2, Denomi3)
                    Formula = ""
                    For Each elm As String In Patterns
                        If Patterns.IndexOf(elm) = 0 Then
                            Formula = elm
                        Else
                            Formula = Formula & "Or" & elm
                        End If
                    Next

                    RightAnswer.Add(Formula)
                    ' The first pattern, from the first ordering, is taken apart again to supply
                    ' the six factors for the final multiplication.
                    Formula = Patterns(0)
                    Formula = Formula.Replace("[", "")
                    Formula = Formula.Replace("]", "")
                    sStr = Formula.Split("/")
                    Dim numStr As String = sStr(0)
                    Dim denoStr As String = sStr(1)
                    sStr = numStr.Split("×")
                    Numer1 = CInt(sStr(0))
                    Numer2 = CInt(sStr(1))
                    Numer3 = CInt(sStr(2))
                    sStr = denoStr.Split("×")
                    Denomi1 = CInt(sStr(0))
                    Denomi2 = CInt(sStr(1))
                    Denomi3 = CInt(sStr(2))

                End If

                '分子分母計算
                Advice.Add("分子、分母をそれぞれ計算します。" & vbCr &
                           "[1×1×1]/[2×3×1]=1/6")

                '分子分母計算結果
                Dim FinalNumer As Integer = Numer1 * Numer2 * Numer3
                Dim FinalDenomi As Integer = Denomi1 * Denomi2 * Denomi3
                ' Example: [1×3×4]/[5×1×5] gives 12/25; when no cross-cancelling applied, the
                ' factors are still those of the product step.
                Formula = CStr(FinalNumer) & "/" & CStr(FinalDenomi)
                RightAnswer.Add(Formula)

                ' An extra integer step is added only when the numerator is a multiple of the
                ' denominator, e.g. 10/5 becomes 2; a numerator of 0 also qualifies and yields 0.
                If FinalNumer Mod FinalDenomi = 0 Then
                    Advice.Add("分子が分母で割りきれるので整数になります。" & vbCr &
                               "2/1=2")
                    Formula = CStr(FinalNumer \ FinalDenomi)
                    RightAnswer.Add(Formula)
                End If

        End Select


    End Sub
    'アドバイスで記載するべき分子分母約分表記と、
    '実際の数式で表記する分子分母約分表記を返す関数
    '安直だったかもしれないアルゴリズム
    '例：5/3×1/9×45/20の実際の数式の表記と
    '　　約分のアドバイスの文字列は異なる
    '　　45/3=25 1/9＊5/20=1/36なので実際の式では
    '　　5/3×1/36
    'そのために前もって結果の文字列を作っておく
    '数式に記号を入れたりするとずれがある
    'そのためにこの関数は約分したり分数計算をして式を書いている
    '逆に文字列の数式を計算したりしてもずれができる一因になる
    Private Function GetReductionResultPattern(NumeA As Integer,
                                               NumeB As Integer,
                                               NumeC As Integer,
                                               DenoA As Integer,
                                               DenoB As Integer,
                                               DenoC As Integer) As List(Of String)

        '均等割りができる数を調べ可能性の数が入ったリストを用意する
        'そのリストから可能性の数で「組み合わせの数」をだすための
        '「組み合わせの数」が入るリストを用意する
        'その組み合わせ分回して結果パターンの数を出すリストを作る
        'さらにそのリストを切り詰めてOrでつなげる
        Dim PossibleNumList As New List(Of String)
        ' Each tag names a numerator and a denominator from different operands that share a
        ' factor; there are at most six tags, and Calc calls this only after one of the same six
        ' pairs has passed its test, so at least one tag exists there.
        If GCD(NumeA, DenoB) <> 1 Then
            PossibleNumList.Add("numeA#denoB")
        End If

        If GCD(NumeA, DenoC) <> 1 Then
            PossibleNumList.Add("numeA#denoC")
        End If

        If GCD(NumeB, DenoA) <> 1 Then
            PossibleNumList.Add("numeB#denoA")
        End If

        If GCD(NumeB, DenoC) <> 1 Then
            PossibleNumList.Add("numeB#denoC")
        End If

        If GCD(NumeC, DenoA) <> 1 Then
            PossibleNumList.Add("numeC#denoA")
        End If

        If GCD(NumeC, DenoB) <> 1 Then
            PossibleNumList.Add("numeC#denoB")
        End If

        ' Every ordering of the tags is built and joined with "@", giving 1, 2, 6, 24, 120 or 720
        ' orderings for 1 to 6 tags; with no tags the list stays empty and an empty list is
        ' returned.
        Dim MakePloduct As New List(Of String)

        Select Case PossibleNumList.Count
            Case 1
                MakePloduct.Add(PossibleNumList(0))
            Case 2
                MakePloduct.Add(PossibleNumList(0) & "@" & PossibleNumList(1))
                MakePloduct.Add(PossibleNumList(1) & "@" & PossibleNumList(0))
            Case 3
                MakePloduct.Add(PossibleNumList(0) & "@" & PossibleNumList(1) & "@" & PossibleNumList(2))
                MakePloduct.Add(PossibleNumList(0) & "@" & PossibleNumList(2) & "@" & PossibleNumList(1))
                MakePloduct.Add(PossibleNumList(1) & "@" & PossibleNumList(0) & "@" & PossibleNumList(2))
                MakePloduct.Add(PossibleNumList(1) & "@" & PossibleNumList(2) & "@" & PossibleNumList(0))
                MakePloduct.Add(PossibleNumList(2) & "@" & PossibleNumList(0) & "@" & PossibleNumList(1))
                MakePloduct.Add(PossibleNumList(2) & "@" & PossibleNumList(1) & "@" & PossibleNumList(0))
            Case 4

                ' The nested loops keep only index tuples whose indices all differ, which produces
                ' each permutation exactly once.
                For d = 0 To PossibleNumList.Count - 1
                    For c = 0 To PossibleNumList.Count - 1
                        For a = 0 To PossibleNumList.Count - 1
                            For b = 0 To PossibleNumList.Count - 1
                                If d <> c AndAlso
                                   d <> a AndAlso
                                   d <> b AndAlso
                                   c <> a AndAlso
                                   c <> b AndAlso
                                   a <> b Then
                                    MakePloduct.Add(PossibleNumList(d) & "@" & PossibleNumList(c) & "@" & PossibleNumList(a) & "@" & PossibleNumList(b))
                                End If
                            Next
                        Next
                    Next
                Next
            Case 5

                For e = 0 To PossibleNumList.Count - 1
                    For d = 0 To PossibleNumList.Count - 1
                        For c = 0 To PossibleNumList.Count - 1
                            For a = 0 To PossibleNumList.Count - 1
                                For b = 0 To PossibleNumList.Count - 1
                                    If e <> d AndAlso
                                       e <> c AndAlso
                                       e <> a AndAlso
                                       e <> b AndAlso
                                       d <> c AndAlso
                                       d <> a AndAlso
                                       d <> b AndAlso
                                       c <> a AndAlso
                                       c <> b AndAlso
                                       a <> b Then
                                        MakePloduct.Add(PossibleNumList(e) & "@" & PossibleNumList(d) & "@" & PossibleNumList(c) & "@" & PossibleNumList(a) & "@" & PossibleNumList(b))
                                    End If
                                Next
                            Next
                        Next
                    Next
                Next
            Case 6
                For f = 0 To PossibleNumList.Count - 1
                    For e = 0 To PossibleNumList.Count - 1
                        For d = 0 To PossibleNumList.Count - 1
                            For c = 0 To PossibleNumList.Count - 1
                                For a = 0 To PossibleNumList.Count - 1
                                    For b = 0 To PossibleNumList.Count - 1
                                        If f <> e AndAlso
                                           f <> d AndAlso
                                           f <> c AndAlso
                                           f <> a AndAlso
                                           f <> b AndAlso
                                           e <> d AndAlso
                                           e <> c AndAlso
                                           e <> a AndAlso
                                           e <> b AndAlso
                                           d <> c AndAlso
                                           d <> a AndAlso
                                           d <> b AndAlso
                                           c <> a AndAlso
                                           c <> b AndAlso
                                           a <> b Then
                                            MakePloduct.Add(PossibleNumList(f) & "@" & PossibleNumList(e) & "@" & PossibleNumList(d) & "@" & PossibleNumList(c) & "@" & PossibleNumList(a) & "@" & PossibleNumList(b))
                                        End If
                                    Next
                                Next
                            Next
                        Next
                    Next
                Next
        End Select

        Dim ms As String
        Dim msList As New List(Of String)


        ' Each ordering starts again from the original six values and cancels pair by pair, so an
        ' earlier cancel can shrink a later pair's common factor. For 5/3×1/9×45/20, the order
        ' numeA#denoC, numeC#denoA, numeC#denoB gives [1×1×5]/[1×3×4], while starting with
        ' numeC#denoB gives [1×1×5]/[3×1×4].
        For Each Ordering As String In MakePloduct

            Dim NowNumeA As Integer = NumeA
            Dim NowDenoA As Integer = DenoA
            Dim NowNumeB As Integer = NumeB
            Dim NowDenoB As Integer = DenoB
            Dim NowNumeC As Integer = NumeC
            Dim NowDenoC As Integer = DenoC

            Dim Pairs() As String = Ordering.Split("@")
            For Each Pair As String In Pairs

                Select Case Pair
                    Case "numeA#denoB"
                        ' When an earlier cancel has left this pair with GCD 1, the division
                        ' leaves both values unchanged.
                        Dim cd As Integer = GCD(NowNumeA, NowDenoB)
                        NowNumeA \= cd
                        NowDenoB \= cd

                    Case "numeA#denoC"
                        Dim cd As Integer = GCD(NowNumeA, NowDenoC)
                        NowNumeA \= cd
                        NowDenoC \= cd

                    Case "numeB#denoA"
                        Dim cd As Integer = GCD(NowNumeB, NowDenoA)
                        NowNumeB \= cd
                        NowDenoA \= cd

                    Case "numeB#denoC"
                        Dim cd As Integer = GCD(NowNumeB, NowDenoC)
                        NowNumeB \= cd
                        NowDenoC \= cd

                    Case "numeC#denoA"
                        Dim cd As Integer = GCD(NowNumeC, NowDenoA)
                        NowNumeC \= cd
                        NowDenoA \= cd

                    Case "numeC#denoB"
                        Dim cd As Integer = GCD(NowNumeC, NowDenoB)
                        NowNumeC \= cd
                        NowDenoB \= cd
                End Select
            Next


            ' Same bracket format as the product step in Calc, which splits this string back into
            ' six factors.
            ms = "[" & CStr(NowNumeA) & "×" & CStr(NowNumeB) & "×" & CStr(NowNumeC) & "]" & "/" &
              "[" & CStr(NowDenoA) & "×" & CStr(NowDenoB) & "×" & CStr(NowDenoC) & "]"
            msList.Add(ms)

        Next
        '重複した結果を除いた結果文字列を作る
        ' Different orderings often end in the same string. Distinct keeps first occurrences in
        ' order, so index 0 is the result of the first ordering.
        Return msList.Distinct.ToList()

    End Function

    ' 最大公約数を取得する
    Function GCD(N1 As Integer, N2 As Integer) As Integer

        '負の数だった場合は正の数に変換
        N1 = System.Math.Abs(N1)
        N2 = System.Math.Abs(N2)

        ' Tries every i from 1 to the larger value and keeps the last common divisor, which is
        ' therefore the greatest; GCD(0, n) is n, and when both are zero the loop does not run and
        ' 0 is returned.
        Dim max As Integer = Math.Max(N1, N2)
        Dim result As Integer

        For i As Integer = 1 To max
            If N1 Mod i = 0 AndAlso N2 Mod i = 0 Then
                result = i
            End If
        Next
        Return result
    End Function

    ' 最小公倍数を取得
    Function LCM(N1 As Integer, N2 As Integer) As Integer

        ' Divides the product by the GCD, e.g. LCM(4, 6) = 24 \ 2 = 12.
        Return Math.Abs(N1 * N2 \ GCD(N1, N2))
    End Function

End Class
