Public Class StageTests
    Inherits UiTest

    Private Shared Function GCD(A As Integer, B As Integer) As Integer
        Return If(B = 0, A, GCD(B, A Mod B))
    End Function

    ''' <summary>
    ''' 0.25 is 25/100: the digits without the point over 10 or 100.
    ''' </summary>
    Private Shared Function AsFraction(D As String) As Integer()
        Return {CInt(D.Replace(".", "")), CInt(10 ^ (D.Length - D.IndexOf(".") - 1))}
    End Function

    ''' <summary>
    ''' Answers every question of a stage 1 or 2 run, each step through the keypad.
    ''' </summary>
    Private Sub AnswerEveryQuestion(Main As FormMain, Stage As FormStage, Steps As Func(Of String, IEnumerable(Of Integer())))
        Assert.Equal(10, Main.Question.Count)
        For Each D In Main.Question
            Dim Shown = Stage.PicQuestionArea.Controls.OfType(Of Label).Where(Function(L) L.Name <> "LblBlink").ToList()
            Dim Circle = Stage.PicQuestionArea.Image
            Stage.BtnQuestion.PerformClick()
            ' The last question's labels and circle are released, and stage 1's help is shown once.
            Assert.All(Shown, Sub(L) Assert.True(L.IsDisposed))
            If Circle IsNot Nothing Then Assert.ThrowsAny(Of Exception)(Function() Circle.Width)
            Assert.InRange(Stage.Controls.OfType(Of Label).Count(Function(L) L.Text.StartsWith("小数を分数になおします。")), 0, 1)
            Assert.Equal(D, Stage.PicQuestionArea.Controls.OfType(Of Label).Single(Function(L) L.Name = "Decimals").Text)
            For Each S In Steps(D)
                NextStep(Stage)
                Fill(Stage, "Nume", CStr(S(0)), "Deno", CStr(S(1)))
                Stage.BtnJudge.PerformClick()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clicks stage title Index on FormMain, answers every question, then はい to もう一度.
    ''' </summary>
    Private Sub RunFromTitle(Index As Integer, Title As String, Steps As Func(Of String, IEnumerable(Of Integer())))
        Dim Main = ShowMain()
        Main.Marutsuke = True
        Main.Sound = False
        Dim Stage = My.Forms.FormStage
        Dim TryOrNot = My.Forms.FormTryOrNot
        WhenShown(TryOrNot, Sub() TryOrNot.BtnYes.PerformClick())
        WhenShown(Stage, Sub()
                             Assert.Equal(Title, Stage.Text)
                             AnswerEveryQuestion(Main, Stage, Steps)
                         End Sub)
        Click(Field(Of Label())(Main, "Lbl")(Index))

        Assert.True(Stage.IsDisposed)
        Assert.True(Main.Visible)
        Assert.Equal(1, Main.ChallengeTimes(Index))
        Assert.Equal("●", Field(Of Label())(Main, "LblChallengeCount")(Index).Text)
    End Sub

    <Fact>
    Public Sub Stage1TurnsTenDecimalsIntoFractions()
        RunFromTitle(0, "１．小数を分数になおす［10 問］", Function(D) {AsFraction(D)})
        Assert.Equal({"1,10,10"}, IO.File.ReadAllLines(ResultFile))
        Assert.Equal({"1,1", "2,0", "3,0"}, IO.File.ReadAllLines(TimesFile))
    End Sub

    <Fact>
    Public Sub Stage2ReducesEachFraction()
        Dim Reduced = Function(D As String) As IEnumerable(Of Integer())
                          Dim F = AsFraction(D)
                          Dim G = GCD(F(0), F(1))
                          Return {F, New Integer() {F(0) \ G, F(1) \ G}}
                      End Function
        RunFromTitle(1, "２．小数を分数になおし、それを既約分数にする［10 問］", Reduced)
        Assert.Equal({"2,20,20"}, IO.File.ReadAllLines(ResultFile))
    End Sub

    ''' <summary>
    ''' The program as it starts (My.Application), one stage, then いいえ: the program ends.
    ''' </summary>
    <Fact>
    Public Sub NoAtTheEndClosesTheProgram()
        Dim Main = My.Forms.FormMain
        Dim Stage = My.Forms.FormStage
        Dim TryOrNot = My.Forms.FormTryOrNot
        WhenShown(TryOrNot, Sub() TryOrNot.BtnNo.PerformClick())
        WhenShown(Stage, Sub() AnswerEveryQuestion(Main, Stage, Function(D) {AsFraction(D)}))
        ' The title is clicked from inside the message loop, as a pupil's click is. A program
        ' that does not end would hang the run, so the watchdog stops it after a minute.
        Dim Start As New Timer With {.Interval = 100}
        AddHandler Start.Tick, Sub()
                                   Start.Stop()
                                   Main.Marutsuke = False
                                   Main.Sound = False
                                   Click(Field(Of Label())(Main, "Lbl")(0))
                               End Sub
        Start.Start()
        Using Watchdog As New Threading.Timer(Sub(State)
                                                  Console.Error.WriteLine("NoAtTheEndClosesTheProgram: the program did not end.")
                                                  Environment.Exit(1)
                                              End Sub, Nothing, 60000, Threading.Timeout.Infinite)
            My.Application.Run({})
        End Using
        Assert.True(Main.IsDisposed)
        Assert.Empty(Application.OpenForms)
    End Sub

    <Fact>
    Public Sub QuestionSetsHaveTheirShapes()
        For i = 1 To 20
            Dim Q1 = New GetQues1().ResultQuestion()
            Assert.Equal(10, Q1.Count)
            Assert.All(Q1, Sub(D) Assert.Matches("^\d\.\d?[1-9]$", D))
            Assert.Contains(Q1, Function(D) D.Length = 3)
            Assert.Contains(Q1, Function(D) D.Length = 4)
            ' Stage 2's second step is the reduction, so every fraction must reduce.
            Dim Q2 = New GetQues2().ResultQuestion()
            Assert.Equal(10, Q2.Count)
            Assert.Contains(Q2, Function(D) D.Length = 3)
            Assert.Contains(Q2, Function(D) D.Length = 4)
            Assert.All(Q2, Sub(D)
                               Assert.Matches("^\d\.\d?[1-9]$", D)
                               Dim F = AsFraction(D)
                               Assert.True(GCD(F(0), F(1)) > 1, D)
                           End Sub)
        Next
    End Sub

    ''' <summary>
    ''' Stage 3 with two fixed questions of GetQues3's forms, every answer typed on the keypad.
    ''' </summary>
    <Fact>
    Public Sub Stage3MarksEveryStepAndRecordsTheRun()
        Dim Main = ShowMain()
        Main.NowStage = 3
        Main.Question = New List(Of String) From {"2.4×0.15÷4", "5÷1.25×0.5"}
        Dim Stage = My.Forms.FormStage
        Stage.Show()
        Application.DoEvents()
        Assert.EndsWith("［2 問］", Stage.Text)

        Stage.BtnQuestion.PerformClick()
        ' ① A wrong answer is counted, and the same step is judged again.
        Dim Rows = NextStep(Stage)
        Fill(Stage, "NumeA", "24", "DenoA", "10", "NumeB", "15", "DenoB", "10", "NumeC", "4", "DenoC", "1")
        Stage.BtnJudge.PerformClick()
        Assert.True(Stage.BtnJudge.Enabled)
        Assert.False(Stage.BtnNext.Enabled)
        Fill(Stage, "DenoB", "C100")
        Stage.BtnJudge.PerformClick()
        Assert.True(Stage.BtnNext.Enabled)
        ' ② A right click puts back what the box held in the row above.
        Dim Grown = NextStep(Stage)
        Assert.True(Grown > Rows)
        Rows = Grown
        Click(Box(Stage, "NumeA"), MouseButtons.Right)
        Assert.Equal("24", Box(Stage, "NumeA").Text)
        Fill(Stage, "NumeA", "C12", "DenoA", "5", "NumeB", "3", "DenoB", "20", "NumeC", "4", "DenoC", "1")
        Stage.BtnJudge.PerformClick()
        ' ③ ÷ 4/1 becomes × 1/4.
        Grown = NextStep(Stage)
        Assert.True(Grown > Rows)
        Rows = Grown
        Fill(Stage, "NumeA", "12", "DenoA", "5", "NumeB", "3", "DenoB", "20", "NumeC", "1", "DenoC", "4")
        Stage.BtnJudge.PerformClick()
        ' ④
        Grown = NextStep(Stage)
        Assert.True(Grown > Rows)
        Rows = Grown
        Fill(Stage, "NumeA", "12", "NumeB", "3", "NumeC", "1", "DenoA", "5", "DenoB", "20", "DenoC", "4")
        Stage.BtnJudge.PerformClick()
        ' ⑤ 12 over 20 and 12 over 4 can be reduced: they are framed, and FormSK2 writes on them.
        NextStep(Stage)
        Dim Marked = Stage.PicQuestionArea.Controls.OfType(Of Label).Where(Function(L) TypeOf L IsNot LabelEx AndAlso L.BorderStyle = BorderStyle.FixedSingle AndAlso CStr(L.Tag) = "CanBeReduced").ToList()
        Assert.Equal({"12", "20", "4"}, Marked.Select(Function(L) L.Text).OrderBy(Function(T) T))
        Dim Twelve = Marked.Single(Function(L) L.Text = "12")
        TypeInto(Twelve, "C3")
        Assert.Equal("3", Twelve.Text)
        ' Either order of reducing is right: [3×3×1]/[5×5×4] is drawn, [3×3×1]/[5×20×1] is accepted.
        Fill(Stage, "NumeA", "3", "NumeB", "3", "NumeC", "1", "DenoA", "5", "DenoB", "20", "DenoC", "1")
        Stage.BtnJudge.PerformClick()
        ' ⑥ The last step finishes the question with the circle.
        NextStep(Stage)
        Fill(Stage, "Nume", "9", "Deno", "100")
        Stage.BtnJudge.PerformClick()
        Assert.NotNull(Stage.PicQuestionArea.Image)
        Assert.True(Stage.BtnQuestion.Enabled)

        ' 5÷1.25×0.5 = 2 ends in a whole number.
        Stage.BtnQuestion.PerformClick()
        Assert.Null(Stage.PicQuestionArea.Image)
        Dim Answers = {
            New String() {"NumeA", "5", "DenoA", "1", "NumeB", "125", "DenoB", "100", "NumeC", "5", "DenoC", "10"},
            New String() {"NumeA", "5", "DenoA", "1", "NumeB", "5", "DenoB", "4", "NumeC", "1", "DenoC", "2"},
            New String() {"NumeA", "5", "DenoA", "1", "NumeB", "4", "DenoB", "5", "NumeC", "1", "DenoC", "2"},
            New String() {"NumeA", "5", "NumeB", "4", "NumeC", "1", "DenoA", "1", "DenoB", "5", "DenoC", "2"},
            New String() {"NumeA", "1", "NumeB", "2", "NumeC", "1", "DenoA", "1", "DenoB", "1", "DenoC", "1"},
            New String() {"Nume", "2", "Deno", "1"}}
        For Each A In Answers
            NextStep(Stage)
            Fill(Stage, A)
            Stage.BtnJudge.PerformClick()
        Next
        NextStep(Stage)
        Dim TryOrNot = My.Forms.FormTryOrNot
        WhenShown(TryOrNot, Sub()
                                ' 13 of 14 clicks were right.
                                Assert.Equal("終わりだよ。 92 点です。" & vbNewLine & "もう少し 頑張ろうね。" & vbNewLine & "もう一度 やりますか？", TryOrNot.LblMsg.Text)
                                For Each C As Control In TryOrNot.Controls
                                    Assert.True(TryOrNot.ClientRectangle.Contains(C.Bounds), C.Name)
                                Next
                                TryOrNot.BtnYes.PerformClick()
                            End Sub)
        TypeInto(Box(Stage, "Co"), "2")
        Stage.BtnJudge.PerformClick()

        Assert.Equal({"3,13,14"}, IO.File.ReadAllLines(ResultFile))
        Assert.Equal({"1,0", "2,0", "3,1"}, IO.File.ReadAllLines(TimesFile))
        Assert.True(Stage.IsDisposed)
        Assert.True(Main.Visible)
    End Sub
End Class
