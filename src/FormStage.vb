' Runs one stage of a fraction drill. Each question string from FormMain.Question is drawn as
' boxes in PicQuestionArea, and the learner solves it one row at a time. BtnQuestion draws the
' problem; BtnNext writes "=" and empty input boxes sized from the next right answer; BtnJudge
' reads the boxes back into the right-answer text format and compares. A correct row is frozen
' into plain labels and the next row starts 79 px lower, while the advice pane gains one numbered
' hint per row. The shared cursor NextXL/YL, Phase and the control names link these steps, so they
' have to run in that order.
Imports System.Text.RegularExpressions

Public Class FormStage
    ''' <summary>
    ''' FormStage_Load overwrites this initial value before FormSet and SelectStage read it.
    ''' </summary>
    Dim NowStage As Integer = FormMain.NowStage 'そのステージ
    ''' <summary>
    ''' Assigned in Load from FormMain.Question; entry QNmbr - 1 is the current question string.
    ''' </summary>
    Dim Question As List(Of String)
    Dim Answer As List(Of String) = New List(Of String) '答図をしまうリスト
    ''' <summary>
    ''' One-based number of the current question. It is 0 until BtnQuestion is first pressed and
    ''' goes up by one on each press. Judge compares it with LastQuestionNmbr to detect the end of
    ''' the stage.
    ''' </summary>
    Dim QNmbr As Integer     '問題数
    Dim LastQuestionNmbr As Integer 'そのステージにおける最終問題数
    ''' <summary>
    ''' Counts every Judge click, right or wrong, so a three-row question solved without mistakes
    ''' adds 3. With IncorrectAnsCount it gives the final score and the result.txt line. Neither
    ''' counter is reset inside this form, so both span the whole stage.
    ''' </summary>
    Dim AnsCount As Integer     '正誤を問わず「答あわせ」をした回数
    Dim IncorrectAnsCount As Integer '間違った答の数
    Dim History As List(Of String) = New List(Of String) '足跡
    Dim HistoryPaintData As List(Of String) = New List(Of String) 'Paintデータ最終形 History用
    ''' <summary>
    ''' Lines of drawing data built by FractionOnlyBuildPaintData. PicAdvice_Paint splits each line
    ''' on '#' into units and each unit on '@' into fields: word, colour code, x and y.
    ''' </summary>
    Dim AdvicePaintData As List(Of String) = New List(Of String) 'Paintデータ最終形 Advice用
    ''' <summary>
    ''' Holds one hint per phase of the current question, taken from HowToCalc. BtnNext copies entry
    ''' Phase - 1 into ThisAdvice.
    ''' </summary>
    Dim Advice As List(Of String) = New List(Of String) '「アドバイス」を読み込むリスト
    ''' <summary>
    ''' Hints shown so far for this question, each prefixed with a circled number. ResetControls
    ''' empties it when the next question starts.
    ''' </summary>
    Dim ThisAdvice As List(Of String) = New List(Of String) '「そのページにおけるアドバイス」
    ''' <summary>
    ''' Holds one expected answer string per phase, and its count becomes LastPhase. The format of
    ''' each entry picks both the layout in BtnNext and the read-back in Judge. An entry may hold
    ''' alternatives joined by 'Or'.
    ''' </summary>
    Dim RightAnswer As List(Of String) = New List(Of String) '正答を読み込むリスト
    ''' <summary>
    ''' Colour codes in the advice paint data. PicAdvice_Paint compares the third field with these
    ''' same characters to pick black, gray, blue, crimson, green or yellow.
    ''' </summary>
    Const Blk As String = "ð"
    Const Gry As String = "ñ"
    Const Blu As String = "ò"
    Const Red As String = "ó"
    Const Grn As String = "ô"
    Const Yel As String = "õ"
    ''' <summary>
    ''' Layout cursor in PicQuestionArea coordinates. Every Set* method places its next control at
    ''' NextXL and moves it right by the width used. A method's output therefore depends on where
    ''' the previous call left the cursor.
    ''' </summary>
    Dim NextXL As Integer
    ''' <summary>
    ''' Top of the current row's single-height boxes. It is 75 or 25 when a question starts, plus 79
    ''' after each correct row that is not the last. A fraction's numerator starts HS \ 2 (19 px)
    ''' above it and its denominator 19 px below, so the two meet at the middle of an integer box.
    ''' </summary>
    Dim YL As Integer
    ''' <summary>
    ''' Box widths for 1-, 2- and 3-digit numbers. The layouts use their differences to centre a
    ''' short number over a longer one, e.g. (42 - 28) \ 2 = 7 px.
    ''' </summary>
    Public OneDigitWidth As Integer = 28
    Public TwoDigitWidth As Integer = 42
    Public ThreeDigitWidth As Integer = 52
    ''' <summary>
    ''' Width given to a four-character decimal such as 0.25 in SetDecimal.
    ''' </summary>
    Dim WF As Integer = 58
    ''' <summary>
    ''' Height of every number box. Half of it (19) offsets numerators and denominators from YL.
    ''' </summary>
    Dim HS As Integer = 38
    ''' <summary>
    ''' Width of the operator and '=' labels; HA is their height.
    ''' </summary>
    Dim WA As Integer = 24
    Dim HA As Integer = 38
    ''' <summary>
    ''' NFnt is used for digits, SFnt for operators and '=' labels.
    ''' </summary>
    Dim NFnt As Font = New Font("メイリオ", 14)
    Dim SFnt As Font = New Font("メイリオ", 16)
    Const LFU As Single = 22.0F '問題文のフォントはUpper(上段のフォント)14＋8。
    Const LFH As Single = 11.0F 'それよりHelp(下段のフォント)7＋4
    ''' <summary>
    ''' ResetControls sets this to PicAdvice.Height, a positive value. SetVSBAdvice makes it
    ''' negative only when the advice is taller than the pane, and the scroll handlers then map the
    ''' bar onto the range 0 to MaxOY.
    ''' </summary>
    Dim MaxOY As Single ' AdvicePaintDataの最大OY値 (↑マイナス)
    Dim OY As Single ' AdvicePaintDataの現在のOY値 (↑マイナス)
    Dim MouseValue As Integer  'AdviceのVSBに対する「マウス・ポインタのvalue値」（VSB.valueとは異なる）
    ''' <summary>
    ''' Number of the row being worked. It is 0 after a new question and BtnNext raises it, so
    ''' RightAnswer(Phase - 1) and Advice(Phase - 1) address the current row.
    ''' </summary>
    Dim Phase As Integer '何段階目か
    ''' <summary>
    ''' Judge puts NextXL back to this value, so every row's '=' lines up under the first one.
    ''' </summary>
    Dim EqXL As Integer  '「＝」のXを収める。次の段の設定の時にNextXLに上書きするが、その時、上書き前の値を置いておく場所。
    ''' <summary>
    ''' Set to RightAnswer.Count. When Phase reaches it, a correct judge ends the question instead
    ''' of opening another row.
    ''' </summary>
    Dim LastPhase As Integer '最終段階
    ''' <summary>
    ''' Set to the clicked box just before FormSoftwareKey is shown modally. TargetLabel plays the
    ''' same part for FormSK2.
    ''' </summary>
    Public TargetLabelEx As LabelEx
    Public TargetLabel As Label
    '以下はSetQuestionMode用
    Dim RowMovementAmount As Integer = 79 '段が下がるときの移動量（分数　←　→　小数）
    Dim UpperMargin As Integer = 25 'それぞれの段の上での空きしろ
    ''' <summary>
    ''' Keyed by control name. It is refilled after a problem is drawn and after each correct row,
    ''' and a right click on an input box puts the recorded text back.
    ''' </summary>
    Dim PreviousLabelExText As New Dictionary(Of String, String) 'LabelEx名:中に含まれているテキスト。ステージ１で「小数から分数に」の問題をする時に必要。

    ''' <summary>
    ''' FormSet runs first so that ResetControls, inside SelectStage, reads the PicAdvice.Height
    ''' that FormSet has just set.
    ''' </summary>
    Private Sub FormStage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        NowStage = FormMain.NowStage
        Question = FormMain.Question
        Text = FormMain.StageTitle(NowStage - 1)
        FormSet()
        SelectStage()
        AcceptButton = BtnJudge
        LastQuestionNmbr = Question.Count '最終問題数を決める
        ' The count is appended only if its digits appear nowhere in the title. With 10 questions,
        ' a title that lacks '10' gets '［10 問］' added.
        If Text.IndexOf(LastQuestionNmbr.ToString) = -1 Then
            Text = Text & "［" & LastQuestionNmbr.ToString & " 問］"
        End If
    End Sub

    ''' <summary>
    ''' Keeps the form at FormMain's position unless its bottom edge would fall below the working
    ''' area, in which case the form is centred vertically. A 700 px form in a 1040 px working area
    ''' gets Top = (1040 - 700) \ 2 = 170.
    ''' </summary>
    Private Sub FormStage_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' The working area, so the bottom edge stays above the taskbar.
        Dim WorkingHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
        Dim DblClkHeight As Integer = Me.Top + Me.Height

        If DblClkHeight > WorkingHeight Then
            Me.Left = FormMain.Left '場所はそのまま
            Me.Top = (WorkingHeight - Me.Height) \ 2 '画面の中央に。デスクトップの空きピクセル高 - Form1の高さを半分に。
        Else
            Me.Left = FormMain.Left '場所はそのまま
            Me.Top = FormMain.Top  '↑　ダブルクリックによる高さが画面範囲内に収まる場合、現在の場所に維持
        End If
    End Sub

    ''' <summary>
    ''' Clears everything a question left in PicQuestionArea except LblBlink. It also returns the
    ''' advice pane to an empty, unscrolled, disabled state.
    ''' </summary>
    Private Sub ResetControls()
        'まず「問題図」PictureBoxから出力された画像を取り除く
        If PicQuestionArea.Image IsNot Nothing Then
            PicQuestionArea.Image.Dispose()
            PicQuestionArea.Image = Nothing
        End If

        '次に「問題図」PictureBoxの下にあるLabelをすべて取り除く。ただしLblBlink以外
        Dim DiscardLabelList As New List(Of Label)
        ' Labels are collected first and removed afterwards, because removing them from
        ' PicQuestionArea.Controls while enumerating it would change the collection during the
        ' loop.
        For Each ctrl As Control In PicQuestionArea.Controls
            If TypeOf ctrl Is Label AndAlso ctrl.Name <> "LblBlink" Then
                DiscardLabelList.Add(CType(ctrl, Label))
            End If
        Next ctrl

        For Each ctrl As Label In DiscardLabelList
            PicQuestionArea.Controls.Remove(ctrl)
            ctrl.Dispose()
        Next

        Advice = New List(Of String) 'アドバイスデータスッキリ
        ThisAdvice = New List(Of String) 'そのページのアドバイスデータスッキリ
        AdvicePaintData = New List(Of String) 'アドバイス図データスッキリ
        OY = 0.0F
        ' A positive MaxOY means there is nothing to scroll.
        MaxOY = PicAdvice.Height
        PicAdvice.Invalidate()
        VSBAdvice.Value = 0
        VSBAdvice.Enabled = False
    End Sub

    ''' <summary>
    ''' Called once, from Load. The 10 ms first interval makes the hint appear almost at once;
    ''' Timer_Tick then switches to 1000 ms, so the hint blinks once a second until SetQuestion
    ''' stops the timer.
    ''' </summary>
    Sub SelectStage()
        ResetControls()

        '問題説明ブリンク　アドバイスも入っている
        Timer.Interval = 10
        AddHandler Timer.Tick, AddressOf Timer_Tick
        Timer.Start()
        ' Resetting QNmbr means the next BtnQuestion press loads Question(0).
        QNmbr = 0               '問題数を初期に戻す
        LblProgress.Text = ""   '問題 〇問目
        Phase = 0               '段数　初期化

    End Sub

    ''' <summary>
    ''' Lays out the fixed controls from one origin at (20, 20). The three 90×33 buttons sit in a
    ''' row with 20 px gaps and the question area below them. The advice pane, of the same height,
    ''' sits to the right, and the client size wraps everything with a 20 px margin.
    ''' </summary>
    Private Sub FormSet()  'SelectStageの下に呼んでいるため、SelectStageの上に置く。
        Dim XOyashirali As Integer = 20
        Dim YOyashirali As Integer = 20
        Dim BtnSize As Size = New Size(90, 33)
        BtnQuestion.Size = BtnSize
        BtnNext.Size = BtnSize
        BtnJudge.Size = BtnSize
        BtnQuestion.Location = New Point(XOyashirali, YOyashirali)
        BtnNext.Location = New Point(BtnQuestion.Location.X + BtnQuestion.Width + 20, BtnQuestion.Location.Y)
        BtnJudge.Location = New Point(BtnNext.Location.X + BtnNext.Width + 20, BtnNext.Location.Y)

        '「問題」プリント配置
        Dim XL As Integer
        ' These locals shadow the YL field, so FormSet leaves the row position alone.
        Dim YL As Integer
        Select Case NowStage
            Case 3
                ' Stage 3, whose problems SetThreeItems draws as three terms, gets a 16-digit-wide
                ' area (448 px); other stages get 11 digits (308 px).
                XL = OneDigitWidth * 16
            Case Else
                XL = OneDigitWidth * 11
        End Select

        '高さ
        Select Case NowStage
            Case 2
                YL = UpperMargin * 2 + RowMovementAmount * 3
            Case 3
                ' 6.5 rows for stage 3: 50 + 513.5 = 563.5, which the conversion to Integer rounds
                ' to 564.
                YL = UpperMargin * 2 + RowMovementAmount * 6.5
            Case Else
                YL = UpperMargin * 2 + RowMovementAmount * 3
        End Select

        '「問題」PictureBox
        PicQuestionArea.BackColor = SystemColors.Window
        PicQuestionArea.Size = New Size(XL, YL)
        PicQuestionArea.Location = New Point(BtnQuestion.Location.X, BtnQuestion.Location.Y + BtnQuestion.Height + 20)
        PicQuestionArea.BorderStyle = BorderStyle.FixedSingle
        LblProgress.AutoSize = False
        LblProgress.Size = New Size(40, 16)
        ' Right-aligned just above the top edge of the question area.
        LblProgress.Location = New Point(PicQuestionArea.Location.X + PicQuestionArea.Width - LblProgress.Width, PicQuestionArea.Location.Y - LblProgress.Height)
        LblProgress.BringToFront()

        'アドバイス配置 
        LblAdvice.Location = New Point(PicQuestionArea.Location.X + PicQuestionArea.Width + 10, PicQuestionArea.Location.Y - LblAdvice.Height)
        PicAdvice.Location = New Point(LblAdvice.Location.X, LblAdvice.Location.Y + LblAdvice.Height)
        ' The advice pane shares the question area's height, so both borders end on the same line.
        PicAdvice.Size = New Size(400, PicQuestionArea.Height)
        PicAdvice.BackColor = SystemColors.Window
        PicAdvice.BorderStyle = BorderStyle.FixedSingle

        'アドバイスVSB
        VSBAdvice.Location = New Point(PicAdvice.Location.X + PicAdvice.Width - VSBAdvice.Width - 1, PicAdvice.Location.Y + 1)
        VSBAdvice.Size = New Size(VSBAdvice.Width, PicAdvice.Height - 2)
        VSBAdvice.Enabled = False

        'FormStage大きさ
        Me.ClientSize = New Size(PicAdvice.Location.X + PicAdvice.Width + XOyashirali, PicAdvice.Location.Y + PicAdvice.Height + YOyashirali)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        'ラベル・タイマー　ブリンク
        LblBlink.Text = ""
    End Sub

    ''' <summary>
    ''' Each tick toggles LblBlink between empty and the instruction text, parenting and styling the
    ''' label on the tick that shows it. ResetControls spares LblBlink, so its clean-up does not
    ''' stop the blink.
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        Timer.Interval = 1000
        With LblBlink
            If .Text <> "" Then
                .Text = ""
            Else
                .Parent = PicQuestionArea
                .AutoSize = True
                .Location = New Point(10, 10)
                .Font = New Font("メイリオ", 12)
                .Text = "「問題」ボタンを" & vbNewLine & "　　クリックしてください。"
                .BackColor = PicQuestionArea.BackColor
                .ForeColor = Color.Blue
            End If
        End With
    End Sub

    ''' <summary>
    ''' A left click on an input box opens FormSoftwareKey modally just to its right, with
    ''' TargetLabelEx pointing at the box. A right click restores the text recorded for that control
    ''' name in PreviousLabelExText and does nothing for a name never recorded.
    ''' </summary>
    Private Sub LblExMouseClick(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Dim MLbl As LabelEx = CType(sender, LabelEx)
            TargetLabelEx = MLbl
            With FormSoftwareKey
                ' MLbl.Location is relative to PicQuestionArea. Converting it as a form point and
                ' adding the area's own offset gives the box's screen position. Adding MLbl.Width
                ' puts the keypad's left edge at the box's right edge, 1 px below its top.
                Dim Pt As Point = Me.PointToScreen(MLbl.Location) '親要素(＝

                .StartPosition = FormStartPosition.Manual
                .Left = PicQuestionArea.Location.X + Pt.X + MLbl.Width
                .Top = PicQuestionArea.Location.Y + Pt.Y + 1
                .ShowDialog()
                .Dispose()
            End With
        End If
        If e.Button = MouseButtons.Right Then
            Dim Lbl As LabelEx = CType(sender, LabelEx)
            If PreviousLabelExText.ContainsKey(Lbl.Name) Then
                Lbl.Text = PreviousLabelExText(Lbl.Name)
            Else
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' BtnNext attaches this handler only to labels tagged as reducible, and the handler acts only
    ''' while their border is FixedSingle. When DiscardLabelEx removes that border, later clicks are
    ''' ignored. The chosen label goes into TargetLabel before FormSK2 opens beside it.
    ''' </summary>
    Private Sub LblMouseClick(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Dim MLbl As Label = CType(sender, Label)
            If MLbl.BorderStyle = BorderStyle.FixedSingle Then
                TargetLabel = MLbl
                With FormSK2
                    Dim Pt As Point = Me.PointToScreen(MLbl.Location)

                    .StartPosition = FormStartPosition.Manual
                    .Left = PicQuestionArea.Location.X + Pt.X + MLbl.Width
                    .Top = PicQuestionArea.Location.Y + Pt.Y + 1
                    .ShowDialog()
                    .Dispose()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts question QNmbr. It clears the previous drawing, takes right answers and hints from
    ''' HowToCalc, draws the problem and records its texts. DiscardLabelEx then freezes the problem
    ''' into plain labels, so only later rows hold editable LabelEx boxes. The button states leave
    ''' BtnNext as the only next step.
    ''' </summary>
    Private Sub SetQuestion(sender As Object, e As EventArgs) Handles BtnQuestion.Click
        QNmbr += 1  'ボタンを押したら、問題数を次に進める
        Phase = 0   '段数　初期化

        'LblBlink
        If LblBlink.Text <> "" Then
            LblBlink.Text = ""
            LblBlink.Visible = False
        End If
        ' Stopping the timer here ends the blink for the rest of the stage, since only SelectStage
        ' starts it.
        Timer.Stop()

        '変わる数値・文字・その他なしの簡単な問題（変わるのは答えの数値のみ）：ステージ1では、最初に説明文を置く
        If NowStage = 1 AndAlso QNmbr = 1 Then
            ' Added at the first question, to the form and not to PicQuestionArea, so ResetControls
            ' does not remove it.
            Dim RLbl As New Label
            Me.Controls.Add(RLbl)
            With RLbl
                .Location = New Point(PicQuestionArea.Location.X + 1, PicQuestionArea.Location.Y + 1)
                .AutoSize = True
                .ForeColor = Color.Red
                .BackColor = PicQuestionArea.BackColor
                .Font = New Font("メイリオ", LFH)
                .Text = "小数を分数になおします。" & vbNewLine & "(約分はしません)"
                .BringToFront()
            End With
        End If

        ' ResetControls runs after the red label is added, and the label survives because it sits
        ' on the form itself.
        ResetControls()

        BtnQuestion.Enabled = False
        BtnNext.Enabled = True
        BtnNext.Select()

        '以下は出題データの読み込み、計算式のデータの読み込み、後の答あわせのためのデータを読み込む
        Dim F As String = Question(QNmbr - 1)
        ' Advice needs at least RightAnswer.Count entries, because BtnNext reads Advice(Phase - 1)
        ' for every phase up to LastPhase.
        Dim HTC As New HowToCalc(F)
        Advice = HTC.ResultAdvice()
        RightAnswer = HTC.ResultRightAnswer()
        LastPhase = RightAnswer.Count

        '最初の段階　「X軸　開始点」パラメータの設定　と　「Y軸　開始点」パラメータ設定
        NextXL = 10
        ' Stage 1 starts at 3 × 25 = 75 px, leaving room under the red instruction label; other
        ' stages start at 25 px.
        If NowStage = 1 Then '最初にHelpが入りUpperは下がった位置に。
            YL = UpperMargin * 3
        Else
            YL = UpperMargin
        End If

        '問題ProgressPrint
        LblProgress.Text = QNmbr.ToString & "問目"

        ' Stages 1 and 2 draw the problem as a single decimal box, and stage 3 draws it as three
        ' terms. Any other stage number draws no problem.
        Select Case NowStage
            Case 1, 2
                SetDecimal(F, YL)
            Case 3
                SetThreeItems(F, YL)
        End Select

        '以下　出題時の文字を記録する　
        Dim CurrentLabelEx As New List(Of LabelEx)
        ' Texts are captured while the problem still consists of LabelEx boxes, before
        ' DiscardLabelEx replaces them. With duplicate names, the first box found wins.
        For Each ctrl As Control In PicQuestionArea.Controls
            If TypeOf ctrl Is LabelEx Then
                Dim Lbl As LabelEx = CType(ctrl, LabelEx)
                CurrentLabelEx.Add(Lbl)
            End If
        Next ctrl

        PreviousLabelExText.Clear()
        For Each Lbl2 In CurrentLabelEx
            If Not PreviousLabelExText.ContainsKey(Lbl2.Name) Then
                PreviousLabelExText.Add(Lbl2.Name, Lbl2.Text)
            End If
        Next Lbl2

        'To SetQuestion 最終
        DiscardLabelEx()
    End Sub

    ''' <summary>
    ''' Opens the next row. It re-borders and hooks the labels tagged reducible after the last
    ''' correct row, then writes '='. Next it lays out the row's right answer with the same Set*
    ''' methods used for problems, and blanks every LabelEx so the learner fills boxes already sized
    ''' for the correct digits. Finally it appends the row's hint to the advice pane.
    ''' </summary>
    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        'Tag: CanBeReduced（約分できる印）のLabelのBorderStyleを枠付きに戻す
        For Each ctrl As Control In PicQuestionArea.Controls
            If TypeOf ctrl Is Label Then
                Dim Lbl As Label = CType(ctrl, Label)
                ' DiscardLabelEx copied these tags from the judged LabelEx boxes, so only the
                ' marked boxes of the last row match here.
                If Lbl.Tag Is "CanBeReduced" Then
                    Lbl.BorderStyle = BorderStyle.FixedSingle
                End If
            End If
        Next

        '「次に」ボタンを押した時の、全体としての段データ制御（「＝」を書く）
        Phase += 1
        BtnNext.Enabled = False
        BtnJudge.Enabled = True
        BtnJudge.Select()

        'Phase2以降
        Dim EqLbl As New Label
        PicQuestionArea.Controls.Add(EqLbl)
        EqXL = NextXL '／　NextLX値を記憶させるために置く。
        With EqLbl
            .AutoSize = False
            .Size = New Size(WA, HA)
            ' The '=' sits 1 px right of the cursor, and NextXL then moves on WA + 2 = 26 px, so
            ' the answer starts just after it.
            .Location = New Point(NextXL + 1, YL)
            .SendToBack() '背面へ。次のクリックでLabelEx記録されないように
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "="
            .Tag = "Equal"
        End With
        NextXL += (WA + 2)
        'Tagが　"Equal"のものは次の段開始時にIT～Deno値に反応しないよう、背面に

        Dim Eq As String = RightAnswer(Phase - 1) '何段目かによって「＝」の右に来る答が異なる
        '④複数正解のものの対策。「分数×分数×分数」のタイプに複数答が入る。
        If Eq.Contains("Or") Then
            Dim L As Integer = Eq.IndexOf("Or")
            Eq = Eq.Substring(0, L)
        End If

        Dim TanjunBunsu As New Regex("^\d+/\d+[×÷]\d+/\d+[×÷]\d+/\d+$") '分数のかけ算、わり算
        Dim KakeBunsu As New Regex("^\d+/\d+×\d+/\d+$") '分数のかけ算
        Dim KakePrusmi As New Regex("^\[\d+×\d+\]/\[\d+×\d+\]$") '[かけ算]/[かけ算]
        Dim Bunsu As New Regex("^\d+/\d+$") '単比分数
        Dim TaikaiBunsu As New Regex("^\d+×\d+/\d+$") '整数×分数
        Dim SourikinoBunsu As New Regex("^\[\d+×\d+\]/\[\d+\]$") '[かけ算]/[整数]
        Dim WarinoBunsu As New Regex("^\d+/\d+÷\d+/\d+$") '分数のわり算
        Dim KakeSanBunsu As New Regex("^\d+/\d+×\d+/\d+×\d+/\d+$") '分数×分数×分数
        Dim KakePrusminus As New Regex("^\[\d+×\d+×\d+\]/\[\d+×\d+×\d+\]$") '[かけ算×かけ算]/[かけ算×かけ算]
        Dim Seisu As New Regex("^\d+$") '整数

        ' Select Case True takes the first pattern that matches, and every pattern is anchored at
        ' both ends. So '3/4' goes to SetFraction and '2×3/4' to SetIntegerMultFraction. A string
        ' that matches none gets no boxes at all.
        Select Case True
            Case TanjunBunsu.IsMatch(Eq)
                SetThreeFractionFormula(Eq, YL)
            Case KakeBunsu.IsMatch(Eq)
                SetFractionMultFraction(Eq, YL)
            Case KakePrusmi.IsMatch(Eq)
                SetMultNumeOverMultDeno(Eq, YL)
            Case Bunsu.IsMatch(Eq)
                SetFraction(Eq, YL, "")
            Case TaikaiBunsu.IsMatch(Eq)
                SetIntegerMultFraction(Eq, YL)
            Case SourikinoBunsu.IsMatch(Eq)
                SetMultNumeOverDeno(Eq, YL)
            Case WarinoBunsu.IsMatch(Eq)
                SetFractionDivFraction(Eq, YL)
            Case KakePrusminus.IsMatch(Eq)
                SetThreeMultNumeOverThreeMultDeno(Eq, YL)
            Case Seisu.IsMatch(Eq)
                SetFraction(Eq, YL, "")
        End Select

        Dim CurrentLabelEx As New List(Of LabelEx)
        For Each ctrl As Control In PicQuestionArea.Controls
            If TypeOf ctrl Is LabelEx Then
                Dim Lbl2 As LabelEx = CType(ctrl, LabelEx)
                CurrentLabelEx.Add(Lbl2)
            End If
        Next ctrl

        'LabelEx Mouse設定 (Typeが　LabelExの時のみ)
        For Each Lbl2 In CurrentLabelEx
            AddHandler Lbl2.MouseClick, AddressOf LblExMouseClick
        Next

        'Label Mouse 設定
        Dim LabelList As New List(Of Label)
        For Each ctrl As Control In PicQuestionArea.Controls
            If TypeOf ctrl Is Label Then
                Dim Lbl As Label = CType(ctrl, Label)
                LabelList.Add(Lbl)
            End If
        Next ctrl

        ' These are the labels re-bordered at the top of this method; the next DiscardLabelEx
        ' retags them 'Useless'.
        For Each Lbl As Label In LabelList
            If Lbl.Tag Is "CanBeReduced" Then
                AddHandler Lbl.MouseClick, AddressOf LblMouseClick
            End If
        Next Lbl

        'Label.Textの空文字っぽい文字を消す
        For Each Lbl2 In CurrentLabelEx
            Lbl2.Text = ""
        Next

        'アドバイスを記録する
        Dim ThisPrintString As String = ChrW(AscW("①"c) + Phase - 1)
        ThisAdvice.Add(ThisPrintString & Advice(Phase - 1))
        ' The paint data is rebuilt from all hints so far. SetVSBAdvice then scrolls to the newest
        ' hint once they no longer fit.
        Dim FBPD As FractionOnlyBuildPaintData = New FractionOnlyBuildPaintData(ThisAdvice)
        AdvicePaintData = FBPD.Result()
        PicAdvice.Invalidate() 'アドバイスしか使わないため　そのPaint と invalidate
        SetVSBAdvice()
    End Sub

    ''' <summary>
    ''' Reads the current LabelEx boxes by name and rebuilds the typed answer in the same text
    ''' format as RightAnswer, then compares the two. The result ends the question, opens the next
    ''' row, or lets the learner retry. Only the current row is read, because earlier rows were
    ''' converted to plain Labels and fail the LabelEx type test.
    ''' </summary>
    Private Sub Judge(sender As Object, e As EventArgs) Handles BtnJudge.Click
        AnsCount += 1
        ' Both buttons stay disabled until the outcome below enables the right one.
        BtnJudge.Enabled = False
        BtnQuestion.Enabled = False

        '合否確認準備
        Dim Good As New System.Media.SoundPlayer(Application.StartupPath & "\Parts\good.wav")
        Dim Bad As New System.Media.SoundPlayer(Application.StartupPath & "\Parts\bad.wav")
        Dim Maru As New System.Media.SoundPlayer(Application.StartupPath & "\Parts\maru.wav")

        '数値を数値化する作業
        Dim NowAns As String = ""

        Dim LabelEXList As New List(Of LabelEx)
        For Each ctrl As Control In PicQuestionArea.Controls
            Dim Lbl As LabelEx

            If TypeOf ctrl Is LabelEx Then
                Lbl = CType(ctrl, LabelEx)
                LabelEXList.Add(Lbl)
            End If
        Next ctrl

        ' Same patterns as in BtnNext, so a row is read back in the shape it was laid out.
        Dim TanjunBunsu As New Regex("^\d+/\d+[×÷]\d+/\d+[×÷]\d+/\d+$") '分数のかけ算、わり算
        Dim KakeBunsu As New Regex("^\d+/\d+×\d+/\d+$") '分数のかけ算
        Dim KakePrusmi As New Regex("^\[\d+×\d+\]/\[\d+×\d+\]$") '[かけ算]/[かけ算]
        Dim Bunsu As New Regex("^\d+/\d+$") '単比分数
        Dim TaikaiBunsu As New Regex("^\d+×\d+/\d+$") '整数×分数
        Dim SourikinoBunsu As New Regex("^\[\d+×\d+\]/\[\d+\]$") '[かけ算]/[整数]
        Dim WarinoBunsu As New Regex("^\d+/\d+÷\d+/\d+$") '分数のわり算
        Dim KakePrusminus As New Regex("^\[\d+×\d+×\d+\]/\[\d+×\d+×\d+\]$") '[かけ算×かけ算]/[かけ算×かけ算]
        Dim Seisu As New Regex("^\d+$") '整数

        Dim Ans As String = RightAnswer(Phase - 1)
        '④複数正解のものの対策。「分数×分数×分数」のタイプに複数答が入る。
        If Ans.Contains("Or") Then
            Dim L As Integer = Ans.IndexOf("Or")
            Ans = Ans.Substring(0, L)
        End If

        ' The patterns are anchored and no two of them can match the same string, so at most one
        ' of the following blocks sets NowAns. If none matches, NowAns stays empty and cannot
        ' equal a non-empty right answer.
        Select Case True
            Case TanjunBunsu.IsMatch(Ans)
                ' Removing digits, dots and slashes leaves only the two operators: '1/2×3/4÷5/6'
                ' gives '×÷', so Calc1 is '×' and Calc2 is '÷'.
                Dim FS() As String = Ans.Split(New Char() {"×"c, "÷"c})
                Dim R As New Regex("[\d./]")
                Dim F2 As String = R.Replace(Ans, "")
                Dim Calc1 As String = F2.Substring(0, 1)
                Dim Calc2 As String = F2.Substring(1, 1)
                Dim NumeA As String = ""
                Dim NumeB As String = ""
                Dim NumeC As String = ""
                Dim DenoA As String = ""
                Dim DenoB As String = ""
                Dim DenoC As String = ""

                For Each l In LabelEXList
                    Select Case l.Name
                        Case "NumeA"
                            NumeA = l.Text
                        Case "NumeB"
                            NumeB = l.Text
                        Case "NumeC"
                            NumeC = l.Text
                        Case "DenoA"
                            DenoA = l.Text
                        Case "DenoB"
                            DenoB = l.Text
                        Case "DenoC"
                            DenoC = l.Text
                    End Select
                Next l

                ' An empty box leaves an empty piece, e.g. '1/2×/4÷5/6', which cannot equal the
                ' right answer.
                NowAns = NumeA & "/" & DenoA & Calc1 & NumeB & "/" & DenoB & Calc2 & NumeC & "/" & DenoC
        End Select

        Select Case True
            Case KakeBunsu.IsMatch(Ans)
                Dim NumeA As String = ""
                Dim NumeB As String = ""
                Dim DenoA As String = ""
                Dim DenoB As String = ""

                For Each l In LabelEXList
                    Select Case l.Name
                        Case "NumeA"
                            NumeA = l.Text
                        Case "NumeB"
                            NumeB = l.Text
                        Case "DenoA"
                            DenoA = l.Text
                        Case "DenoB"
                            DenoB = l.Text
                    End Select
                Next l

                NowAns = NumeA & "/" & DenoA & "×" & NumeB & "/" & DenoB
        End Select

        Select Case True
            Case KakePrusmi.IsMatch(Ans)
                Dim NumeA As String = ""
                Dim DenoA As String = ""
                Dim NumeB As String = ""
                Dim DenoB As String = ""

                For Each l In LabelEXList
                    Select Case l.Name
                        Case "NumeA"
                            NumeA = l.Text
                        Case "DenoA"
                            DenoA = l.Text
                        Case "NumeB"
                            NumeB = l.Text
                        Case "DenoB"
                            DenoB = l.Text
                    End Select
                Next l

                ' Both numerators are joined first and both denominators second, whatever order
                ' the boxes were found in.
                NowAns = "[" & NumeA & "×" & NumeB & "]/[" & DenoA & "×" & DenoB & "]"
        End Select

        Select Case True
            Case Bunsu.IsMatch(Ans)
                Dim Nume As String = ""
                Dim Deno As String = ""

                For Each l In LabelEXList
                    Select Case l.Name
                        Case "Nume"
                            Nume = l.Text
                        Case "Deno"
                            Deno = l.Text
                    End Select
                Next l

                NowAns = Nume & "/" & Deno 'と、文字列にして格納した後に、以下をする。
        End Select

        Select Case True
            Case TaikaiBunsu.IsMatch(Ans)
                Dim IrregularInteger As String = ""
                Dim Nume As String = ""
                Dim Deno As String = ""

                For Each l In LabelEXList
                    Select Case l.Name
                        Case "Integer"
                            IrregularInteger = l.Text
                        Case "Nume"
                            Nume = l.Text
                        Case "Deno"
                            Deno = l.Text
                    End Select
                Next l

                NowAns = IrregularInteger & "×" & Nume & "/" & Deno
        End Select

        Select Case True
            Case SourikinoBunsu.IsMatch(Ans)
                Dim NumeA As String = ""
                Dim NumeB As String = ""
                Dim DenoA As String = ""

                For Each l In LabelEXList
                    Select Case l.Name
                        Case "NumeA"
                            NumeA = l.Text
                        Case "NumeB"
                            NumeB = l.Text
                        Case "Deno"
                            DenoA = l.Text
                    End Select
                Next l

                ' The single denominator box carries the name 'Deno', as SetMultNumeOverDeno names
                ' it.
                NowAns = "[" & NumeA & "×" & NumeB & "]/[" & DenoA & "]" 'と、文字列にして格納した後に、以下をする。
        End Select

        Select Case True
            Case WarinoBunsu.IsMatch(Ans)
                Dim NumeA As String = ""
                Dim DenoA As String = ""
                Dim NumeB As String = ""
                Dim DenoB As String = ""

                For Each l In LabelEXList
                    Select Case l.Name
                        Case "NumeA"
                            NumeA = l.Text
                        Case "DenoA"
                            DenoA = l.Text
                        Case "NumeB"
                            NumeB = l.Text
                        Case "DenoB"
                            DenoB = l.Text
                    End Select
                Next l

                NowAns = NumeA & "/" & DenoA & "÷" & NumeB & "/" & DenoB 'と、文字列にして格納した後に、以下をする。
        End Select

        Select Case True
            Case KakePrusminus.IsMatch(Ans)
                Dim NumeA As String = ""
                Dim DenoA As String = ""
                Dim NumeB As String = ""
                Dim DenoB As String = ""
                Dim NumeC As String = ""
                Dim DenoC As String = ""

                For Each l In LabelEXList
                    Select Case l.Name
                        Case "NumeA"
                            NumeA = l.Text
                        Case "DenoA"
                            DenoA = l.Text
                        Case "NumeB"
                            NumeB = l.Text
                        Case "DenoB"
                            DenoB = l.Text
                        Case "NumeC"
                            NumeC = l.Text
                        Case "DenoC"
                            DenoC = l.Text
                    End Select
                Next l

                NowAns = "[" & NumeA & "×" & NumeB & "×" & NumeC & "]/[" & DenoA & "×" & DenoB & "×" & DenoC & "]"
        End Select

        Select Case True
            Case Seisu.IsMatch(Ans)
                ' SetFraction lays out an integer answer as a single box and disposes the empty
                ' parts. Earlier rows are no longer LabelEx, so the first LabelEx in the area is
                ' that box.
                NowAns = LabelEXList(0).Text
        End Select

        '答があっているか調べる
        Dim RA As String = RightAnswer(Phase - 1)
        Dim IsOK As Boolean = False
        If RA.Contains("Or") Then
            RA = RA.Replace("Or", "#")
            Dim SRA() As String = RA.Split("#"c)
            For Each s In SRA
                If NowAns = s Then
                    IsOK = True
                    Exit For
                End If
            Next s
        Else
            If NowAns = RA Then
                IsOK = True
            End If
        End If

        '合否答え
        If IsOK Then
            If FormMain.Sound = True Then
                Good.Play() '音声出力
                Good.Dispose()
            End If
            ' The last row closes the question: its boxes are frozen, every label is made
            ' transparent, and BtnQuestion is enabled again.
            If Phase = LastPhase Then
                'LabelEx配色を取り除く
                DiscardLabelEx()
                BtnQuestion.Enabled = True
                BtnQuestion.Select()

                'Label backcolor transparenceに変える
                For Each ctrl As Control In PicQuestionArea.Controls
                    If TypeOf ctrl Is Label Then
                        Dim Lbl As Label = CType(ctrl, Label)
                        Lbl.BackColor = Color.Transparent
                    End If
                Next ctrl

                '問題終了 ⇒まる表示⇒ さいごまで無事にやり終えて終了　または　間違いがあっても終了
                If FormMain.Marutsuke Then
                    ' Sleep blocks the UI thread for 800 ms before the circle image becomes the
                    ' area's image in Zoom mode.
                    Threading.Thread.Sleep(800)
                    PicQuestionArea.SizeMode = PictureBoxSizeMode.Zoom '　大きさを「PictureBoxの大きさに収める」　要素のAuto Sizeを止めないと、PictureBoxに収まらない。
                    PicQuestionArea.Image = Image.FromFile(IO.Path.Combine(Application.StartupPath, "Parts", "maru.jpg"))
                    Maru.Play() '音声
                    Maru.Dispose()
                End If

                '問題すべてを終えたら　点数を示し　「うち直しをするか」決める
                If (QNmbr = LastQuestionNmbr) AndAlso (Phase = LastPhase) Then
                    ' AnsCount is at least 1 here because this click counted. With 12 judges and 2
                    ' wrong, the score is 100 × 10 \ 12 = 83; the integer division truncates.
                    Dim Score As Integer = 100 * (AnsCount - IncorrectAnsCount) \ AnsCount '　点数の計算
                    'result.txtにデータを書き込むデータを作る
                    Dim CorrectAnswers As Integer = AnsCount - IncorrectAnsCount
                    ' Each finished stage appends one line 'stage,correct,total' in Shift_JIS,
                    ' e.g. '3,10,12'.
                    Dim Fs As New IO.StreamWriter(Application.StartupPath & "\Parts\result.txt", True, System.Text.Encoding.GetEncoding("shift_jis"))
                    Fs.WriteLine(NowStage.ToString & "," & CorrectAnswers.ToString & "," & AnsCount.ToString)
                    Fs.Close()

                    With FormTryOrNot
                        If Score = 100 Then
                            .LblMsg.Text = "終わりだよ。 " & Score & " 点です。" & vbNewLine & "頑張ったね。" & vbNewLine & "もう一度 やりますか？"
                        Else
                            .LblMsg.Text = "終わりだよ。 " & Score & " 点です。" & vbNewLine & "もう少し 頑張ろうね。" & vbNewLine & "もう一度 やりますか？"
                        End If

                        .StartPosition = FormStartPosition.Manual
                        .ControlBox = False
                        .Size = New Size(315, 200)
                        ' CenterParent, set after Manual, is the position in effect when
                        ' ShowDialog(Me) opens the dialog.
                        .StartPosition = FormStartPosition.CenterParent
                        .ShowDialog(Me)

                        ' This stage's count rises on every completion, whatever the dialog
                        ' answer. The whole file is then rewritten with one 'stage,count' line per
                        ' stage, numbered from 1.
                        FormMain.ChallengeTimes(NowStage - 1) += 1 'その回数　プラスワン
                        Fs = New IO.StreamWriter(Application.StartupPath & "\Parts\ChallengeTimes.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
                        For i As Integer = 0 To FormMain.ChallengeTimes.Length - 1
                            Fs.WriteLine((i + 1).ToString & "," & FormMain.ChallengeTimes(i).ToString)
                        Next i
                        Fs.Close()

                        ' Yes closes this form and shows FormMain again. Any other result closes
                        ' this form, then FormMain, which ends the program. FormMain is closed
                        ' only after this dialog's loop has ended and FormStage_Closed has shown
                        ' it: closed from inside that loop, Mono keeps this dialog open.
                        If .DialogResult = DialogResult.Yes Then
                            Me.Close()
                            FormMain.Show()
                        Else
                            Me.Close()
                            FormMain.BeginInvoke(New MethodInvoker(AddressOf FormMain.Close))
                        End If
                    End With
                End If
            Else
                '↑ Phaseが　Last　でない場合は　次に進む。
                PutReductionMarks(NowAns) '「約分～」
                'Phase問題の後　文字を記録する　そして、次に向ける
                PreviousLabelExText.Clear()
                ' The judged row's texts become the restore points for right clicks on next-row
                ' boxes that share a name.
                For Each Lbl2 In LabelEXList
                    If Not PreviousLabelExText.ContainsKey(Lbl2.Name) Then
                        PreviousLabelExText.Add(Lbl2.Name, Lbl2.Text)
                    End If
                Next Lbl2

                'To Judge　最終
                DiscardLabelEx()
                BtnJudge.Enabled = False
                BtnNext.Enabled = True
                BtnNext.Select()
                ' Going back to EqXL starts the next row at the previous '=' position, so BtnNext
                ' puts the next '=' right under it while YL drops one 79 px row.
                NextXL = EqXL '／　次の段の「X軸　開始点」パラメータをコントロール＝（右側）に等しくする。
                YL += RowMovementAmount
            End If
        Else
            If FormMain.Sound = True Then
                Bad.Play() '音声出力
                Bad.Dispose()
            End If

            '間違い　⇒　続行
            IncorrectAnsCount += 1
            BtnJudge.Enabled = True '　再チェック
        End If
    End Sub

    '以下　VSB関連
    Private Sub PicAdvice_Paint(sender As Object, e As PaintEventArgs) Handles PicAdvice.Paint
        ' With no hints the pane is simply cleared; ResetControls empties the list for each new
        ' question.
        If AdvicePaintData.Count = 0 Then
            e.Graphics.Clear(SystemColors.Window)
            Return
        End If

        ' OY is zero or negative, so translating by it shifts the drawing up, showing the lower
        ' part of the advice.
        If OY < 0 Then
            e.Graphics.TranslateTransform(0, OY)    'OY ( < 0)だけの移動量
        End If

        Dim OX As Single = 10 '左方向との隙間
        e.Graphics.Clear(SystemColors.Window) '移動後、白く塗りなおし
        Dim FontSize As Single = 12
        Dim FontsizePerPixel As Single = FontSize / 10
        Dim Fnt As Font = New Font("メイリオ", FontSize)

        For Each l As String In AdvicePaintData
            ' Each line holds several units separated by '#', and each unit draws one word at its
            ' own position.
            Dim PrintDataUnits As String() = l.Split("#"c)
            For Each s2 As String In PrintDataUnits
                Dim PrintData As String() = s2.Split("@"c)
                Dim Word As String = PrintData(0)

                Dim Brush As Brush = Brushes.Black
                Select Case PrintData(2)
                    Case "ð"
                        Brush = Brushes.Black
                    Case "ñ"
                        Brush = Brushes.Gray
                    Case "ò"
                        Brush = Brushes.Blue
                    Case "ó"
                        Brush = Brushes.Crimson
                    Case "ô"
                        Brush = Brushes.Green
                    Case "õ"
                        Brush = Brushes.Yellow
                End Select

                ' Positions are scaled by 12 / 10 = 1.2, and x gets a 10 px margin: fields 50 and
                ' 22 draw at (70, 26.4). An unknown colour code keeps the default black brush.
                Dim BaseLeft As Single = OX + CSng(PrintData(3)) * FontsizePerPixel
                Dim BaseTop As Single = CSng(PrintData(4)) * FontsizePerPixel

                e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                e.Graphics.DrawString(Word, Fnt, Brush, BaseLeft, BaseTop)
            Next s2
        Next l
        Fnt.Dispose()
    End Sub

    ''' <summary>
    ''' Estimates the advice height from the y field of the last unit on the last line, adding both
    ''' line heights and a 10 px pad and scaling by 1.3. A last y of 200 gives (200 + 11 + 22 + 10)
    ''' × 1.3 = 315.9. Data must not be empty, since Last throws on an empty list; SetVSBAdvice
    ''' calls it only after a hint was added.
    ''' </summary>
    Private Function GetWorldHeight(Data As List(Of String)) As Single
        Dim MountainHeight As Single
        Dim DataUnits As String() = Data.Last.Split("#"c)
        Dim Data2 As String() = DataUnits.Last.Split("@"c)

        MountainHeight = (CSng(Data2(4)) + LFH + LFU + 10.0F) * 1.3F '余り　“＋１０．０Ｆ”　は　下の余白。こうしておかないとVSBが一番下まで下がり切らない。
        Return MountainHeight
    End Function

    ''' <summary>
    ''' 「アドバイス」用。 Paint動作の中　世界の高さ（＝実際データで占めている高さ）と　実際VSBのValueMaximumで設定
    ''' </summary>
    Private Sub SetVSBAdvice()
        ' With a 287 px pane and a 315.9 px world, MaxOY is -28.9, and the view jumps to the
        ' bottom so the newest hint is visible. When the content fits, MaxOY is positive and OY
        ' and the bar are left as they are.
        MaxOY = PicAdvice.Height - GetWorldHeight(AdvicePaintData)
        If MaxOY < 0.0F Then
            OY = MaxOY 'マイナス
            VSBAdvice.Enabled = True
            VSBAdvice.Value = VSBAdvice.Maximum
            PicAdvice.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Each wheel notch moves the bar 5 units, clamped to its range, and OY follows by the same
    ''' linear mapping as VSBAdvice_Scroll. With Maximum 100 and MaxOY -28.9, a value of 50 gives OY
    ''' -14.45.
    ''' </summary>
    Private Sub PicAdvice_MouseWheel(sender As Object, e As MouseEventArgs) Handles PicAdvice.MouseWheel
        If VSBAdvice.Enabled = False Then Return
        MouseValue = VSBAdvice.Value
        If e.Delta > 0 Then
            MouseValue -= 5
        Else
            MouseValue += 5
        End If

        If MouseValue >= VSBAdvice.Maximum Then MouseValue = VSBAdvice.Maximum
        If MouseValue <= VSBAdvice.Minimum Then MouseValue = VSBAdvice.Minimum
        VSBAdvice.Value = MouseValue
        OY = VSBAdvice.Value * MaxOY / VSBAdvice.Maximum
        PicAdvice.Invalidate()
    End Sub

    Private Sub VSBAdvice_Scroll(sender As Object, e As ScrollEventArgs) Handles VSBAdvice.Scroll
        ' Value 0 maps to OY 0, the top, and Value equal to Maximum maps to MaxOY, the bottom.
        OY = VSBAdvice.Value * MaxOY / VSBAdvice.Maximum
        PicAdvice.Invalidate()
    End Sub

    ''' <summary>
    ''' FormStageを閉じるとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FormStage_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        ' FormMain is shown again whenever this form closes, including the closes Judge performs
        ' at the end of a stage.
        With FormMain
            .Show() 'Formを見えるようにする 
        End With
    End Sub

    ''' <summary>
    ''' 「答あわせ」ボタンを押すか「問題」ボタンを押す時、下のLabelExのやりとり後、 FormStage上のLabelExはデストロイする。Labelは頑丈なので、そのままで。
    ''' </summary>
    Private Sub DiscardLabelEx() 'To SetQuestion 最終
        ' First pass: every plain Label except fraction bars ('Line') and operators ('Sign') loses
        ' its border and is tagged 'Useless'. This disarms LblMouseClick on labels that BtnNext
        ' bordered, and keeps BtnNext from bordering them again.
        Dim DiscardData As New List(Of LabelEx)
        For Each ctrl As Control In PicQuestionArea.Controls
            If TypeOf ctrl Is Label AndAlso (TypeOf ctrl IsNot LabelEx) Then
                Dim Lbl As Label = CType(ctrl, Label)
                If Lbl.Tag IsNot "Line" AndAlso Not (Lbl.Tag Is "Sign") Then
                    Lbl.BorderStyle = BorderStyle.None
                    Lbl.Tag = "Useless"
                End If
            End If
        Next

        ' Second pass: each LabelEx gets a plain Label twin with the same name, place, size, text
        ' and tag. The twins are added after the first pass, so a reducible tag survives until the
        ' next call, and Judge and BtnNext then see only the newest row as LabelEx.
        For Each ctrl As System.Windows.Forms.Control In PicQuestionArea.Controls
            If TypeOf ctrl Is LabelEx Then
                Dim Lbl As LabelEx = CType(ctrl, LabelEx)
                DiscardData.Add(Lbl)
            End If
        Next
        For Each Lab As LabelEx In DiscardData
            Dim PositionStart As Point = Lab.Location
            Dim LabelSize As Size = Lab.Size
            Dim NStr As String = Lab.Text
            Dim NewLabel As Label = New Label
            PicQuestionArea.Controls.Add(NewLabel)
            With NewLabel
                .Name = Lab.Name
                .AutoSize = False
                .BorderStyle = BorderStyle.None
                .Location = PositionStart
                .Size = LabelSize
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = NFnt
                .Text = NStr
                .Tag = Lab.Tag
            End With
        Next

        '元のLabelEx型をDispose( = ゴミ箱入り)する
        For Each Lab As LabelEx In DiscardData
            ' The originals are disposed only after all twins exist. Disposal removes them from
            ' PicQuestionArea.Controls, and the loop runs over the separate DiscardData list.
            Lab.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' 「問題」をすべて終えた時、FormStage上の「LabelEx」をLabelに変えるだけだと　約分できる答(中途半端な答)でも条件反射で「約分しました」という点滅になる。
    ''' そこで　約分できる問題なら何もせず、約分した答を言っている表記のみ時「約分しました」の記号を入れる
    ''' </summary>
    ''' <param name="Formula"></param>
    Private Sub PutReductionMarks(Formula As String) 'To Judge
        '以下は全て必要。その上でLabelExだけ新たなものを使わないとLabelが見えない。
        Dim LabelExList As New List(Of LabelEx)
        ' Marks boxes of the just-judged row whose numbers share a factor by setting their Tag to
        ' 'CanBeReduced'. DiscardLabelEx copies the tag onto the frozen label, and BtnNext then
        ' borders it and makes it clickable. For formats not handled below, the tags set by the
        ' layout methods stay as they are.
        For Each ctrl As Control In PicQuestionArea.Controls
            If TypeOf ctrl Is LabelEx Then
                Dim Lbl As LabelEx = CType(ctrl, LabelEx)
                LabelExList.Add(Lbl)
            End If
        Next ctrl

        Dim TanjunBunsu As New Regex("^\d+/\d+[×÷]\d+/\d+[×÷]\d+/\d+") '分数のかけ算、わり算
        Dim SourikinoBunsu As New Regex("^\[\d+×\d+\]/\[\d+\]$") '[かけ算]/[整数]
        Dim KakePrusmi As New Regex("^\[\d+×\d+\]/\[\d+×\d+\]$") '[かけ算]/[かけ算]
        Dim KakePrusminus As New Regex("^\[\d+×\d+×\d+\]/\[\d+×\d+×\d+\]$") '[かけ算×かけ算]/[かけ算×かけ算]

        ' In each of the three fractions, a denominator other than 1 that shares a factor with its
        ' numerator tags the pair. '4/6×3/5×2/7' tags NumeA and DenoA because GCD(4, 6) = 2.
        If TanjunBunsu.IsMatch(Formula) Then
            Dim F2 As String() = Formula.Split(New Char() {"×"c, "÷"c})
            Dim N1Deno As String = F2(0)
            Dim N2Deno As String = F2(1)
            Dim N3Deno As String = F2(2)
            Dim R As New Regex("[\d./]")
            Dim F3 As String = R.Replace(Formula, "")
            Dim Calc1 As String = F3.Substring(0, 1)
            Dim Calc2 As String = F3.Substring(1, 1)

            'General
            F2 = N1Deno.Split("/"c)
            Dim N1 As Integer = CInt(F2(0))
            Dim Deno1 As Integer = CInt(F2(1))
            If (Deno1 <> 1) AndAlso Not (GCD(N1, Deno1) = 1) Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeA"
                            L.Tag = "CanBeReduced"
                        Case "DenoA"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If

            F2 = N2Deno.Split("/"c)
            Dim N2 As Integer = CInt(F2(0))
            Dim Deno2 As Integer = CInt(F2(1))
            If (Deno2 <> 1) AndAlso Not (GCD(N2, Deno2) = 1) Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeB"
                            L.Tag = "CanBeReduced"
                        Case "DenoB"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If

            F2 = N3Deno.Split("/"c)
            Dim N3 As Integer = CInt(F2(0))
            Dim Deno3 As Integer = CInt(F2(1))
            If (Deno3 <> 1) AndAlso Not (GCD(N3, Deno3) = 1) Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeC"
                            L.Tag = "CanBeReduced"
                        Case "DenoC"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If
        End If

        ' Only one numerator is paired with the denominator: the first if it shares a factor,
        ' otherwise the second. '[4×3]/[6]' tags NumeA and Deno.
        If SourikinoBunsu.IsMatch(Formula) Then
            '[の消去
            Dim FS2() As String = Formula.Split("/"c)
            ' Substring(1, Length - 2) drops the first and last characters, the brackets: '[4×3]'
            ' becomes '4×3'.
            FS2(0) = FS2(0).Substring(1, FS2(0).Length - 2)
            FS2(1) = FS2(1).Substring(1, FS2(1).Length - 2)
            Dim N As Integer = CInt(FS2(1))
            FS2 = FS2(0).Split("×"c)
            Dim Natu1 As Integer = CInt(FS2(0))
            Dim Natu2 As Integer = CInt(FS2(1))
            If Not GCD(Natu1, N) = 1 Then
                '分子１
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeA"
                            L.Tag = "CanBeReduced"
                        Case "Deno"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            ElseIf Not GCD(Natu2, N) = 1 Then
                '分子２
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeB"
                            L.Tag = "CanBeReduced"
                        Case "Deno"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If
        End If

        ' Only cross pairs are tested: the first numerator with the second denominator, and the
        ' second numerator with the first denominator. '[2×9]/[3×4]' tags NumeA and DenoB (GCD 2),
        ' and NumeB and DenoA (GCD 3).
        If KakePrusmi.IsMatch(Formula) Then
            '[の消去
            Dim FS2() As String = Formula.Split("/"c)
            Dim NF2 As String = FS2(0).Substring(1, FS2(0).Length - 2)
            Dim RF2 As String = FS2(1).Substring(1, FS2(1).Length - 2)

            FS2 = NF2.Split("×"c)
            Dim N1Natu As Integer = CInt(FS2(0))
            Dim N2Natu As Integer = CInt(FS2(1))

            FS2 = RF2.Split("×"c)
            Dim R1Natu As Integer = CInt(FS2(0))
            Dim R2Natu As Integer = CInt(FS2(1))

            If Not GCD(N1Natu, R2Natu) = 1 Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeA"
                            L.Tag = "CanBeReduced"
                        Case "DenoB"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If

            If Not GCD(N2Natu, R1Natu) = 1 Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeB"
                            L.Tag = "CanBeReduced"
                        Case "DenoA"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If
        End If

        ' All six pairs of a numerator with a denominator in a different position are tested;
        ' same-position pairs are not. '[2×1×1]/[1×4×1]' tags NumeA and DenoB, since GCD(2, 4) =
        ' 2.
        If KakePrusminus.IsMatch(Formula) Then
            '[の消去
            Dim FS2() As String = Formula.Split("/"c)
            Dim NF2 As String = FS2(0).Substring(1, FS2(0).Length - 2)
            Dim RF2 As String = FS2(1).Substring(1, FS2(1).Length - 2)

            FS2 = NF2.Split("×"c)
            Dim N1Natu As Integer = CInt(FS2(0))
            Dim N2Natu As Integer = CInt(FS2(1))
            Dim N3Natu As Integer = CInt(FS2(2))

            FS2 = RF2.Split("×"c)
            Dim R1Natu As Integer = CInt(FS2(0))
            Dim R2Natu As Integer = CInt(FS2(1))
            Dim R3Natu As Integer = CInt(FS2(2))

            If Not GCD(N1Natu, R2Natu) = 1 Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeA"
                            L.Tag = "CanBeReduced"
                        Case "DenoB"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If

            If Not GCD(N1Natu, R3Natu) = 1 Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeA"
                            L.Tag = "CanBeReduced"
                        Case "DenoC"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If

            If Not GCD(N2Natu, R1Natu) = 1 Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeB"
                            L.Tag = "CanBeReduced"
                        Case "DenoA"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If

            If Not GCD(N2Natu, R3Natu) = 1 Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeB"
                            L.Tag = "CanBeReduced"
                        Case "DenoC"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If

            If Not GCD(N3Natu, R1Natu) = 1 Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeC"
                            L.Tag = "CanBeReduced"
                        Case "DenoA"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If

            If Not GCD(N3Natu, R2Natu) = 1 Then
                For Each L In LabelExList
                    Select Case L.Name
                        Case "NumeC"
                            L.Tag = "CanBeReduced"
                        Case "DenoB"
                            L.Tag = "CanBeReduced"
                    End Select
                Next L
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a stage-3 problem of three terms joined by two operators. A term containing '.'
    ''' becomes a decimal box; any other term goes through SetFraction with suffix A, B or C. A term
    ''' containing '/' adds a 4 px gap before the operator that follows it.
    ''' </summary>
    Private Sub SetThreeItems(F As String, YL As Integer)
        Dim FS() As String = F.Split(New Char() {"×"c, "÷"c})
        Dim NextXAdditional As Integer = 4
        Dim R As New Regex("[\d/.]")
        ' F was split before this line. Removing digits, slashes and dots leaves the operators, so
        ' '0.5×1/2÷3' gives '×÷'. Calc1 is the first character and Calc2 is everything after it.
        F = R.Replace(F, "")
        Dim Calc1 As String = F.Substring(0, 1)
        Dim Calc2 As String = F.Substring(1) '三項〈１よりは配列が大きくなりうるため

        If FS(0).Contains(".") Then
            SetDecimal(FS(0), YL)
        Else
            SetFraction(FS(0), YL, "A")
        End If

        If FS(0).Contains("/") Then
            NextXL += NextXAdditional
        End If

        Dim Lbl3 As New Label
        PicQuestionArea.Controls.Add(Lbl3)
        With Lbl3
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Calc1
            .Tag = "Sign"
        End With
        NextXL += WA

        If FS(1).Contains(".") Then
            SetDecimal(FS(1), YL)
        Else
            SetFraction(FS(1), YL, "B")
        End If

        If FS(1).Contains("/") Then
            NextXL += NextXAdditional
        End If

        Dim Lbl4 As New Label
        PicQuestionArea.Controls.Add(Lbl4)
        With Lbl4
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Calc2
            .Tag = "Sign"
        End With
        NextXL += WA

        If FS(2).Contains(".") Then
            SetDecimal(FS(2), YL)
        Else
            SetFraction(FS(2), YL, "C")
        End If
    End Sub

    ''' <summary>
    ''' Draws the decimal problem as one box named 'Decimals'. A four-character value such as '0.25'
    ''' gets WF (58 px) and anything else 52 px; the cursor then moves on by ThreeDigitWidth.
    ''' </summary>
    Private Sub SetDecimal(Decimals As String, YL As Integer)
        Dim Lbl2 As New LabelEx
        PicQuestionArea.Controls.Add(Lbl2)
        With Lbl2
            .AutoSize = False
            If Decimals.Length = 4 Then
                .Size = New Size(WF, HS)
            Else
                .Size = New Size(ThreeDigitWidth, HS)
            End If
            .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = NFnt
            .Text = ""
            .Location = New Point(NextXL, YL)
            .Text = Decimals
            .Name = "Decimals"
        End With
        NextXL += ThreeDigitWidth
    End Sub

    ''' <summary>
    ''' 文字の組み立て　分数÷分数
    ''' </summary>
    ''' <param name="Formula"></param>
    ''' <param name="YL"></param>
    Private Sub SetFractionDivFraction(Formula As String, YL As Integer)
        ' The suffixes yield NumeA/DenoA for the dividend and NumeB/DenoB for the divisor, the
        ' names Judge reads for this pattern. A 4 px gap separates the first fraction from the
        ' '÷'.
        Dim FS() As String = Formula.Split("÷"c)
        Dim F1 As String = FS(0)
        Dim F2 As String = FS(1)

        SetFraction(F1, YL, "A")

        Dim Lbl3 As New Label
        PicQuestionArea.Controls.Add(Lbl3)
        Dim NextXAdditional As Integer = 4
        NextXL += NextXAdditional
        With Lbl3
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "÷"
            .Tag = "Sign"
        End With
        NextXL += WA

        SetFraction(F2, YL, "B")
    End Sub

    Private Sub SetFractionMultFraction(Formula As String, YL As Integer)
        ' Same layout as SetFractionDivFraction but with '×'; Judge rebuilds it as
        ' NumeA/DenoA×NumeB/DenoB.
        Dim FS() As String = Formula.Split("×"c)
        Dim F1 As String = FS(0)
        Dim F2 As String = FS(1)

        SetFraction(F1, YL, "A")

        Dim Lbl3 As New Label
        PicQuestionArea.Controls.Add(Lbl3)
        Dim NextXAdditional As Integer = 4
        NextXL += NextXAdditional
        With Lbl3
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        SetFraction(F2, YL, "B")
    End Sub

    Private Sub SetFractionMultInteger(Formula As String, YL As Integer)
        ' Draws fraction A, a 10 px gap, '×', and then an integer box named 'Integer' whose width
        ' follows its digit count, 1 to 3 digits. Converting through CInt and CStr drops leading
        ' zeros, so '05' shows as '5'.
        Dim FS() As String = Formula.Split("×"c)
        Dim F1 As String = FS(0)
        Dim F2 As Integer = CInt(FS(1))

        SetFraction(F1, YL, "A")
        Dim Lbl3 As New Label
        PicQuestionArea.Controls.Add(Lbl3)
        Dim NextXAdditional As Integer = 10
        NextXL += NextXAdditional
        With Lbl3
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        Dim Lbl4 As New LabelEx
        PicQuestionArea.Controls.Add(Lbl4)
        With Lbl4
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            Select Case CStr(F2).Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
            End Select

            .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
            .Font = NFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = CStr(F2)
            .Name = "Integer"
            .Tag = "Integer"
        End With
        Select Case CStr(F2).Length
            Case 1
                NextXL += OneDigitWidth
            Case 2
                NextXL += TwoDigitWidth
            Case 3
                NextXL += ThreeDigitWidth
        End Select
    End Sub

    ''' <summary>
    ''' 文字の組み立て　整数×分数
    ''' </summary>
    ''' <param name="Formula"></param>
    ''' <param name="YL"></param>
    Private Sub SetIntegerMultFraction(Formula As String, YL As Integer)
        ' Draws the integer box first, then '×' and a fraction with no suffix. This gives the
        ' names 'Integer', 'Nume' and 'Deno' that Judge joins as 'Integer×Nume/Deno'. For '2×3/5'
        ' at NextXL 10, the 28 px box starts at 10, the '×' at 38 and the fraction at 62.
        Dim FS() As String = Formula.Split("×"c)
        Dim F1 As Integer = CInt(FS(0))
        Dim F2 As String = FS(1)

        Dim Lbl4 As New LabelEx
        PicQuestionArea.Controls.Add(Lbl4)
        With Lbl4
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            Select Case CStr(F1).Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
            End Select

            .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
            .Font = NFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = CStr(F1)
            .Name = "Integer"
            .Tag = "Integer"
        End With
        Select Case CStr(F1).Length
            Case 1
                NextXL += OneDigitWidth
            Case 2
                NextXL += TwoDigitWidth
            Case 3
                NextXL += ThreeDigitWidth
        End Select

        Dim Lbl3 As New Label
        PicQuestionArea.Controls.Add(Lbl3)
        With Lbl3
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        SetFraction(F2, YL, "")
    End Sub

    Private Sub SetMultNumeOverDeno(Formula As String, YL As Integer)
        ' Draws '[a×b]/[c]' as two numerator boxes joined by '×', over one denominator box centred
        ' under their span. For '[4×3]/[6]' starting at x, the numerators sit at x and x + 52 and
        ' span 80 px. The denominator goes at x + (80 - 28) \ 2 = x + 26, and an 80 px bar at YL +
        ' 18.
        Dim FS() As String = Formula.Split("/"c)
        Dim NumeF As String = FS(0)
        '_/_ 形式
        '先ず　[と]を取り除く。
        NumeF = NumeF.Replace("[", "")
        NumeF = NumeF.Replace("]", "")
        Dim DenoF As String = FS(1)
        DenoF = DenoF.Replace("[", "")
        DenoF = DenoF.Replace("]", "")

        '分子確定
        FS = NumeF.Split("×"c)
        Dim NF1 As String = FS(0)
        Dim NF2 As String = FS(1)

        '分子かけ算、分母の置き場所　仮決定とラベル作成
        Dim Lbl3(2) As LabelEx '0:分子１、1:分子２、2:分母
        For i As Integer = 0 To Lbl3.Length - 1
            Lbl3(i) = New LabelEx
            PicQuestionArea.Controls.Add(Lbl3(i))
        Next i
        For Each l In Lbl3
            With l
                .AutoSize = False
                .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = NFnt
                .Text = ""
            End With
        Next l

        '分子１
        Lbl3(0).Location = New Point(NextXL, YL - HS \ 2)
        Select Case NF1.Length
            Case 1
                Lbl3(0).Size = New Size(OneDigitWidth, HS)
                NextXL += OneDigitWidth
            Case 2
                Lbl3(0).Size = New Size(TwoDigitWidth, HS)
                NextXL += TwoDigitWidth
            Case 3
                Lbl3(0).Size = New Size(ThreeDigitWidth, HS)
                NextXL += ThreeDigitWidth
        End Select
        Lbl3(0).Text = NF1
        Lbl3(0).Name = "NumeA"
        Lbl3(0).Tag = "NumeA"

        '×
        Dim Lbl2 As New Label
        PicQuestionArea.Controls.Add(Lbl2)
        With Lbl2
            .Location = New Point(NextXL, YL - HS \ 2 - 1)
            .Size = New Size(WA, HS)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        '×分子２
        Lbl3(1).Location = New Point(NextXL, YL - HS \ 2)
        Select Case NF2.Length
            Case 1
                Lbl3(1).Size = New Size(OneDigitWidth, HS)
                NextXL += OneDigitWidth
            Case 2
                Lbl3(1).Size = New Size(TwoDigitWidth, HS)
                NextXL += TwoDigitWidth
            Case 3
                Lbl3(1).Size = New Size(ThreeDigitWidth, HS)
                NextXL += ThreeDigitWidth
        End Select
        Lbl3(1).Text = NF2
        Lbl3(1).Name = "NumeB"
        Lbl3(1).Tag = "NumeB"

        '分母
        Select Case DenoF.Length
            Case 1
                Lbl3(2).Size = New Size(OneDigitWidth, HS)
                NextXL += OneDigitWidth
            Case 2
                Lbl3(2).Size = New Size(TwoDigitWidth, HS)
                NextXL += TwoDigitWidth
            Case 3
                Lbl3(2).Size = New Size(ThreeDigitWidth, HS)
                NextXL += ThreeDigitWidth
        End Select

        '分子の幅に合わせて分母を中央に置く
        Dim OverLW As Integer = Lbl3(1).Location.X + Lbl3(1).Width - Lbl3(0).Location.X
        Dim DenoW As Integer = Lbl3(2).Width
        Dim DenoX As Integer = Lbl3(0).Location.X + (OverLW - DenoW) \ 2
        Lbl3(2).Location = New Point(DenoX, YL + HS \ 2)
        Lbl3(2).Text = DenoF
        Lbl3(2).Name = "Deno"
        Lbl3(2).Tag = "Tag"

        '分数の線　－　上のlabelExに上書き
        Dim Lbl4 As New Label
        PicQuestionArea.Controls.Add(Lbl4)
        With Lbl4
            .AutoSize = False
            .Width = OverLW
            .Height = 2
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = Color.Black
            .Location = New Point(Lbl3(0).Location.X, Lbl3(0).Location.Y + HS - 1)
            .BringToFront()
            .Tag = "Line"
        End With
    End Sub

    Private Sub SetIntegersMult(Formula As String, YL As Integer)
        ' Draws 'a×b' as two boxes, IntegerA and IntegerB, around a '×'. A one-digit number gets
        ' 28 px and any longer one 42 px.
        Dim FS() As String = Formula.Split("×"c)
        Dim N1 As String = FS(0)
        Dim N2 As String = FS(1)

        Dim Lbl2(2) As LabelEx
        For i As Integer = 0 To 1
            Lbl2(i) = New LabelEx
            PicQuestionArea.Controls.Add(Lbl2(i))
            With Lbl2(i)
                .AutoSize = False
                .Font = NFnt
                .TextAlign = ContentAlignment.MiddleCenter
                .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
            End With
        Next i

        With Lbl2(0)
            .Location = New Point(NextXL, YL)
            If N1.Length = 1 Then
                .Size = New Size(OneDigitWidth, HS)
                NextXL += OneDigitWidth
            Else
                .Size = New Size(TwoDigitWidth, HS)
                NextXL += TwoDigitWidth
            End If
            .Text = N1
            .Name = "IntegerA"
            .Tag = "IntegerA"
        End With

        Dim Lbl As New Label
        PicQuestionArea.Controls.Add(Lbl)
        With Lbl
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        With Lbl2(1)
            .Location = New Point(NextXL, YL)
            If N2.Length = 1 Then
                .Size = New Size(OneDigitWidth, HS)
                NextXL += OneDigitWidth
            Else
                .Size = New Size(TwoDigitWidth, HS)
                NextXL += OneDigitWidth
            End If
            .Text = N2
            .Name = "IntegerB"
            .Tag = "IntegerB"
        End With
    End Sub

    Private Sub SetMultThreeFraction(Formula As String, YL As Integer)
        ' Draws three fractions joined by '×', with suffixes A, B and C. A mixed number ('&' in
        ' the term) gets 8 extra px before the first term, or 2 × 4 extra px after the '×' before
        ' the second or third term.
        Dim FS() As String = Formula.Split("×"c)
        Dim F1 As String = FS(0)
        Dim F2 As String = FS(1)
        Dim F3 As String = FS(2)
        '１か所目
        If F1.Contains("&") Then
            NextXL += 8 '思うところあり
        Else
            NextXL += 0
        End If

        SetFraction(F1, YL, "A")

        '１段目目
        Dim Lbl As New Label
        PicQuestionArea.Controls.Add(Lbl)
        Dim NextAdditionalX As Integer = 4
        NextXL += NextAdditionalX
        With Lbl
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "×"
            .Tag = "Sign"
        End With

        '２段目目
        If F2.Contains("&") Then
            NextXL += (WA + NextAdditionalX * 2)
        Else
            NextXL += WA
        End If
        SetFraction(F2, YL, "B")

        '２個目
        '×
        Dim Lbl2 As New Label
        PicQuestionArea.Controls.Add(Lbl2)
        NextXL += NextAdditionalX
        With Lbl2
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "×"
            .Tag = "Sign"
        End With
        If F3.Contains("&") Then
            NextXL += (WA + NextAdditionalX * 2)
        Else
            NextXL += WA
        End If

        SetFraction(F3, YL, "C")
    End Sub

    Private Sub SetThreeMultNumeOverThreeMultDeno(Formula As String, YL As Integer)
        ' Draws '[a×b×c]/[d×e×f]' as two rows of three boxes joined by '×', over one bar.
        ' SpaceLess and SpaceLess2 are the row widths without padding, and the shorter row is
        ' indented by half the difference. Digit counts 1,1,2 over 1,1,1 give rows of 146 and 132
        ' px, so the denominators start 7 px in.
        Dim FS() As String = Formula.Split("/"c)
        Dim NumeF As String = FS(0)
        '_/_ 形式
        '先ず　[と]を取り除く。
        NumeF = NumeF.Replace("[", "")
        NumeF = NumeF.Replace("]", "")
        Dim DenoF As String = FS(1)
        DenoF = DenoF.Replace("[", "")
        DenoF = DenoF.Replace("]", "")

        '分子と分母確定
        FS = NumeF.Split("×"c)
        Dim NF1 As String = FS(0)
        Dim NF2 As String = FS(1)
        Dim NF3 As String = FS(2)
        FS = DenoF.Split("×"c)
        Dim DF1 As String = FS(0)
        Dim DF2 As String = FS(1)
        Dim DF3 As String = FS(2)

        'Space以外の幅を計算
        Dim SpaceLess As Integer
        Select Case NF1.Length
            Case 1
                SpaceLess += OneDigitWidth
            Case 2
                SpaceLess += TwoDigitWidth
            Case 3
                SpaceLess += ThreeDigitWidth
        End Select
        SpaceLess += WA
        Select Case NF2.Length
            Case 1
                SpaceLess += OneDigitWidth
            Case 2
                SpaceLess += TwoDigitWidth
            Case 3
                SpaceLess += ThreeDigitWidth
        End Select
        SpaceLess += WA
        Select Case NF3.Length
            Case 1
                SpaceLess += OneDigitWidth
            Case 2
                SpaceLess += TwoDigitWidth
            Case 3
                SpaceLess += ThreeDigitWidth
        End Select

        Dim SpaceLess2 As Integer
        Select Case DF1.Length
            Case 1
                SpaceLess2 += OneDigitWidth
            Case 2
                SpaceLess2 += TwoDigitWidth
            Case 3
                SpaceLess2 += ThreeDigitWidth
        End Select
        SpaceLess2 += WA
        Select Case DF2.Length
            Case 1
                SpaceLess2 += OneDigitWidth
            Case 2
                SpaceLess2 += TwoDigitWidth
            Case 3
                SpaceLess2 += ThreeDigitWidth
        End Select
        SpaceLess2 += WA
        Select Case DF3.Length
            Case 1
                SpaceLess2 += OneDigitWidth
            Case 2
                SpaceLess2 += TwoDigitWidth
            Case 3
                SpaceLess2 += ThreeDigitWidth
        End Select

        Dim LSpace As Integer '分子のSpace
        Dim RSpace As Integer '分母のSpace
        If SpaceLess > SpaceLess2 Then
            LSpace = 0
            RSpace = (SpaceLess - SpaceLess2) \ 2
        Else
            RSpace = 0
            LSpace = (SpaceLess2 - SpaceLess) \ 2
        End If

        '分子かけ算、分母かけ算の置き場所　仮決定とラベル作成
        Dim Lbl3(5) As LabelEx '分子１　２　３、分母１　２　３　かけ算分数　六つ
        For i As Integer = 0 To Lbl3.Length - 1
            Lbl3(i) = New LabelEx
            PicQuestionArea.Controls.Add(Lbl3(i))
        Next i
        For Each l In Lbl3
            With l
                .AutoSize = False
                .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = NFnt
                .Text = ""
            End With
        Next l

        'とりあえず分子の長さを　仮に　全体のものとして採用
        Dim TLength As Integer = NextXL

        ' TLength keeps the starting x, so the denominator row and the bar begin at the same point
        ' as the numerator row.
        With Lbl3(0)
            .Location = New Point(NextXL + LSpace, YL - HS \ 2)
            Select Case NF1.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += (LSpace + OneDigitWidth)
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += (LSpace + TwoDigitWidth)
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += (LSpace + ThreeDigitWidth)
            End Select
            .Text = NF1
            .Name = "NumeA"
            .Tag = "NumeA"
        End With

        '分子の×
        Dim Lbl2 As New Label
        PicQuestionArea.Controls.Add(Lbl2)
        With Lbl2
            .Location = New Point(NextXL, YL - HS \ 2 - 1)
            .Size = New Size(WA, HS)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        '×分子２　分子と分母を＝　Middleに合わす
        With Lbl3(1)
            .Location = New Point(NextXL, YL - HS \ 2)
            Select Case NF2.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += OneDigitWidth
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += TwoDigitWidth
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += ThreeDigitWidth
            End Select
            .Text = NF2
            .Name = "NumeB"
            .Tag = "NumeB"
        End With

        '分子の×
        Dim Lbl5 As New Label
        PicQuestionArea.Controls.Add(Lbl5)
        With Lbl5
            .Location = New Point(NextXL, YL - HS \ 2 - 1)
            .Size = New Size(WA, HS)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        '×分子３
        With Lbl3(2)
            .Location = New Point(NextXL, YL - HS \ 2)
            Select Case NF3.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += OneDigitWidth
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += TwoDigitWidth
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += ThreeDigitWidth
            End Select
            .Text = NF3
            .Name = "NumeC"
            .Tag = "NumeC"
        End With

        'もとに戻し
        NextXL = TLength
        ' The denominator row restarts at TLength, and NextXL is left after its last box.
        With Lbl3(3)
            .Location = New Point(NextXL + RSpace, YL + HS \ 2)
            Select Case DF1.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += (RSpace + OneDigitWidth)
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += (RSpace + TwoDigitWidth)
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += (RSpace + ThreeDigitWidth)
            End Select
            .Text = DF1
            .Name = "DenoA"
            .Tag = "DenoA"
        End With

        '分母の×
        Dim Lbl6 As New Label
        PicQuestionArea.Controls.Add(Lbl6)
        With Lbl6
            .Location = New Point(NextXL, YL + HS \ 2)
            .Size = New Size(WA, HS)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        With Lbl3(4)
            .Location = New Point(NextXL, YL + HS \ 2)
            Select Case DF2.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += OneDigitWidth
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += TwoDigitWidth
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += ThreeDigitWidth
            End Select
            .Text = DF2
            .Name = "DenoB"
            .Tag = "DenoB"
        End With

        '分母の×
        Dim Lbl7 As New Label
        PicQuestionArea.Controls.Add(Lbl7)
        With Lbl7
            .Location = New Point(NextXL, YL + HS \ 2)
            .Size = New Size(WA, HS)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        With Lbl3(5)
            .Location = New Point(NextXL, YL + HS \ 2)
            Select Case DF3.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += OneDigitWidth
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += TwoDigitWidth
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += ThreeDigitWidth
            End Select
            .Text = DF3
            .Name = "DenoC"
            .Tag = "DenoC"
        End With

        '分数の線　－　Labelに上書き
        Dim Lbl4 As New Label
        PicQuestionArea.Controls.Add(Lbl4)
        With Lbl4
            .AutoSize = False
            ' The bar spans the wider row from TLength: 146 px in the example above.
            .Width = Math.Max(SpaceLess, SpaceLess2)
            .Height = 2
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = Color.Black
            .Location = New Point(TLength, Lbl3(0).Location.Y + HS - 1)
            .BringToFront()
            .Tag = "Line"
        End With
    End Sub

    Private Sub SetFractionDivInteger(Formula As String, YL As Integer)
        ' Draws fraction A, a 4 px gap, '÷', and then an integer box named 'Integer' sized by
        ' digit count, like SetFractionMultInteger apart from the gap.
        Dim FS() As String = Formula.Split("÷"c)
        Dim F1 As String = FS(0)
        Dim F2 As Integer = CInt(FS(1))

        SetFraction(F1, YL, "A")
        Dim Lbl3 As New Label
        PicQuestionArea.Controls.Add(Lbl3)
        Dim NextXAdditional As Integer = 4
        NextXL += NextXAdditional
        With Lbl3
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "÷"
            .Tag = "Sign"
        End With
        NextXL += WA

        Dim Lbl4 As New LabelEx
        PicQuestionArea.Controls.Add(Lbl4)
        With Lbl4
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            Select Case CStr(F2).Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
            End Select

            .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
            .Font = NFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = CStr(F2)
            .Name = "Integer"
            .Tag = "Integer"
        End With
        Select Case CStr(F2).Length
            Case 1
                NextXL += OneDigitWidth
            Case 2
                NextXL += TwoDigitWidth
            Case 3
                NextXL += ThreeDigitWidth
        End Select
    End Sub

    Private Sub SetNumeOverMultDeno(Formula As String, YL As Integer)
        ' Draws '[a]/[b×c]' by laying out the denominator row first, then centring the single
        ' numerator over its span. The bar lies 1 px above the denominator boxes.
        Dim FS() As String = Formula.Split("/"c)
        Dim NumeF As String = FS(0)
        Dim DenoF As String = FS(1)

        '_/_ 形式
        '先ず　[と]を取り除く。
        NumeF = NumeF.Substring(1, NumeF.Length - 2)
        DenoF = DenoF.Substring(1, DenoF.Length - 2)

        '分母確定
        FS = DenoF.Split("×"c)
        Dim DF1 As String = FS(0)
        Dim DF2 As String = FS(1)

        '分子、分母かけ算の置き場所　仮決定とラベル作成
        Dim Lbl3(2) As LabelEx '0:分子　 1:かけ算分母１、2:かけ算分母２
        For i As Integer = 0 To 2
            Lbl3(i) = New LabelEx
            PicQuestionArea.Controls.Add(Lbl3(i))
        Next i
        For Each l In Lbl3
            With l
                .AutoSize = False
                .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = NFnt
                .Text = ""
            End With
        Next l

        '分母　計算
        With Lbl3(1)
            .Location = New Point(NextXL, YL + HS \ 2)
            Select Case DF1.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += OneDigitWidth
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += TwoDigitWidth
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += ThreeDigitWidth
            End Select
            .Text = DF1
            .Name = "DenoA"
            .Tag = "DenoA"
        End With

        '分母の×
        Dim Lbl2 As New Label
        PicQuestionArea.Controls.Add(Lbl2)
        With Lbl2
            .Location = New Point(NextXL, YL + HS \ 2 - 1)
            .Size = New Size(WA, HS)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        With Lbl3(2)
            .Location = New Point(NextXL, YL + HS \ 2)
            Select Case DF2.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += OneDigitWidth
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += TwoDigitWidth
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += ThreeDigitWidth
            End Select
            .Text = DF2
            .Name = "DenoB"
            .Tag = "DenoB"
        End With

        '分子　計算　分母に合わせる
        Select Case NumeF.Length
            Case 1
                Lbl3(0).Size = New Size(OneDigitWidth, HS)
                NextXL += OneDigitWidth
            Case 2
                Lbl3(0).Size = New Size(TwoDigitWidth, HS)
                NextXL += TwoDigitWidth
            Case 3
                Lbl3(0).Size = New Size(ThreeDigitWidth, HS)
                NextXL += ThreeDigitWidth
        End Select

        '分母計算が先に完了したので分子を並べる
        Dim OverLW As Integer = Lbl3(2).Location.X + Lbl3(2).Width - Lbl3(1).Location.X
        Dim NumeW As Integer = Lbl3(0).Width
        Dim NumeX As Integer = Lbl3(1).Location.X + (OverLW - NumeW) \ 2
        Lbl3(0).Location = New Point(NumeX, YL - HS \ 2)
        Lbl3(0).Text = NumeF
        Lbl3(0).Name = "Nume"
        Lbl3(0).Tag = "Nume"

        '分数の線　－　上のlabelExに上書き
        Dim Lbl4 As New Label
        PicQuestionArea.Controls.Add(Lbl4)
        With Lbl4
            .AutoSize = False
            .Width = OverLW
            .Height = 2
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = Color.Black
            .Location = New Point(Lbl3(1).Location.X, Lbl3(1).Location.Y - 1)
            .BringToFront()
            .Tag = "Line"
        End With
    End Sub

    Private Sub SetMultNumeOverMultDeno(Formula As String, YL As Integer)
        ' A two-by-two version of SetThreeMultNumeOverThreeMultDeno: each row is a box, '×' and a
        ' box, and the shorter row is centred against the longer. For '[2×9]/[3×4]' both rows are
        ' 28 + 24 + 28 = 80 px, so neither is indented and the bar is 80 px wide.
        Dim FS() As String = Formula.Split("/"c)
        Dim NumeF As String = FS(0)
        '_/_ 形式
        '先ず　[と]を取り除く。
        NumeF = NumeF.Replace("[", "")
        NumeF = NumeF.Replace("]", "")
        Dim DenoF As String = FS(1)
        DenoF = DenoF.Replace("[", "")
        DenoF = DenoF.Replace("]", "")

        '分子と分母確定
        FS = NumeF.Split("×"c)
        Dim NF1 As String = FS(0)
        Dim NF2 As String = FS(1)
        FS = DenoF.Split("×"c)
        Dim DF1 As String = FS(0)
        Dim DF2 As String = FS(1)

        'Space以外の幅を計算
        Dim SpaceLess As Integer
        Select Case NF1.Length
            Case 1
                SpaceLess += OneDigitWidth
            Case 2
                SpaceLess += TwoDigitWidth
            Case 3
                SpaceLess += ThreeDigitWidth
        End Select
        SpaceLess += WA
        Select Case NF2.Length
            Case 1
                SpaceLess += OneDigitWidth
            Case 2
                SpaceLess += TwoDigitWidth
            Case 3
                SpaceLess += ThreeDigitWidth
        End Select

        Dim SpaceLess2 As Integer
        Select Case DF1.Length
            Case 1
                SpaceLess2 += OneDigitWidth
            Case 2
                SpaceLess2 += TwoDigitWidth
            Case 3
                SpaceLess2 += ThreeDigitWidth
        End Select
        SpaceLess2 += WA
        Select Case DF2.Length
            Case 1
                SpaceLess2 += OneDigitWidth
            Case 2
                SpaceLess2 += TwoDigitWidth
            Case 3
                SpaceLess2 += ThreeDigitWidth
        End Select

        Dim LSpace As Integer '分子のSpace
        Dim RSpace As Integer '分母のSpace
        If SpaceLess > SpaceLess2 Then
            LSpace = 0
            RSpace = (SpaceLess - SpaceLess2) \ 2
        Else
            RSpace = 0
            LSpace = (SpaceLess2 - SpaceLess) \ 2
        End If

        '分子かけ算、分母かけ算の置き場所　仮決定とラベル作成
        Dim Lbl3(3) As LabelEx '0:分子１　1:分子２、2:分母１、3:分母２
        For i As Integer = 0 To Lbl3.Length - 1
            Lbl3(i) = New LabelEx
            PicQuestionArea.Controls.Add(Lbl3(i))
        Next i
        For Each l In Lbl3
            With l
                .AutoSize = False
                .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = NFnt
                .Text = ""
            End With
        Next l

        'とりあえず分子の長さを　仮に　全体のものとして採用
        Dim TLength As Integer = NextXL

        With Lbl3(0)
            .Location = New Point(NextXL + LSpace, YL - HS \ 2)
            Select Case NF1.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += (LSpace + OneDigitWidth)
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += (LSpace + TwoDigitWidth)
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += (LSpace + ThreeDigitWidth)
            End Select
            .Text = NF1
            .Name = "NumeA"
            .Tag = "NumeA"
        End With

        '分子の×
        Dim Lbl2 As New Label
        PicQuestionArea.Controls.Add(Lbl2)
        With Lbl2
            .Location = New Point(NextXL, YL - HS \ 2 - 1)
            .Size = New Size(WA, HS)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        '×分子２　分子と分母を＝　Middleに合わす
        With Lbl3(1)
            .Location = New Point(NextXL, YL - HS \ 2)
            Select Case NF2.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += OneDigitWidth
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += TwoDigitWidth
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += ThreeDigitWidth
            End Select
            .Text = NF2
            .Name = "NumeB"
            .Tag = "NumeB"
        End With

        'もとに戻し
        NextXL = TLength
        With Lbl3(2)
            .Location = New Point(NextXL + RSpace, YL + HS \ 2)
            Select Case DF1.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += (RSpace + OneDigitWidth)
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += (RSpace + TwoDigitWidth)
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += (RSpace + ThreeDigitWidth)
            End Select
            .Text = DF1
            .Name = "DenoA"
            .Tag = "DenoA"
        End With

        '分母の×
        Dim Lbl5 As New Label
        PicQuestionArea.Controls.Add(Lbl5)
        With Lbl5
            .Location = New Point(NextXL, YL + HS \ 2)
            .Size = New Size(WA, HS)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "×"
            .Tag = "Sign"
        End With
        NextXL += WA

        '×分母２　分子と分母を＝　Middleに合わす
        With Lbl3(3)
            .Location = New Point(NextXL, YL + HS \ 2)
            Select Case DF2.Length
                Case 1
                    .Size = New Size(OneDigitWidth, HS)
                    NextXL += OneDigitWidth
                Case 2
                    .Size = New Size(TwoDigitWidth, HS)
                    NextXL += TwoDigitWidth
                Case 3
                    .Size = New Size(ThreeDigitWidth, HS)
                    NextXL += ThreeDigitWidth
            End Select
            .Text = DF2
            .Name = "DenoB"
            .Tag = "DenoB"
        End With

        '分数の線　－　Labelに上書き
        Dim Lbl4 As New Label
        PicQuestionArea.Controls.Add(Lbl4)
        With Lbl4
            .AutoSize = False
            .Width = Math.Max(SpaceLess, SpaceLess2)
            .Height = 2
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = Color.Black
            .Location = New Point(TLength, Lbl3(0).Location.Y + HS - 1)
            .BringToFront()
            .Tag = "Line"
        End With
    End Sub

    Private Sub SetIntegerDivFraction(Formula As String, YL As Integer)
        ' Draws two SetFraction terms with '÷' between them, 4 px after the first.
        Dim FS() As String = Formula.Split("÷"c)
        Dim IrF As String = FS(0)
        Dim F As String = FS(1)

        SetFraction(IrF, YL, "")
        Dim Lbl3 As New Label
        PicQuestionArea.Controls.Add(Lbl3)
        Dim NextXAdditional As Integer = 4
        NextXL += NextXAdditional
        With Lbl3
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "÷"
            .Tag = "Sign"
        End With
        NextXL += WA

        SetFraction(F, YL, "")
    End Sub

    Private Sub SetThreeFractionFormula(Formula As String, YL As Integer)
        ' Draws three fractions with their own two operators and suffixes A, B and C, the naming
        ' Judge uses for the three-fraction pattern. A mixed first term gets an 8 px lead, and
        ' there is a 4 px gap before each operator.
        Dim F As String = Formula
        Dim R As New Regex("[\d&/]")
        ' Removing digits, '&' and '/' leaves only the operators: '1/2×3/4÷5/6' gives '×' and '÷',
        ' and the formula is then split on both.
        F = R.Replace(F, "")
        Dim Calc2 As String() = New String() {F.Substring(0, 1), F.Substring(1, 1)}
        Dim FS() As String = Formula.Split(CChar(Calc2(0)), CChar(Calc2(1)))
        Dim F1 As String = FS(0)
        Dim F2 As String = FS(1)
        Dim F3 As String = FS(2)

        '１か所目
        If F1.Contains("&") Then
            NextXL += 8 '　思うところあり
        Else
            NextXL += 0
        End If

        SetFraction(F1, YL, "A") '文字の大きさなどを指定してFractionをつくる
        '１段目目
        Dim Lbl As New Label
        PicQuestionArea.Controls.Add(Lbl)
        Dim NextAdditionalX As Integer = 4
        NextXL += NextAdditionalX
        With Lbl
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Calc2(0)
            .Tag = "Sign"
        End With
        NextXL += WA

        '２段目目
        SetFraction(F2, YL, "B") '文字の大きさなどを指定してFractionをつくる
        '--------------------------------- Lbl3を つくる --------------------------------------------
        Dim Lbl3 As New Label
        PicQuestionArea.Controls.Add(Lbl3)
        NextXL += NextAdditionalX
        With Lbl3
            .AutoSize = False
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Calc2(1)
            .Tag = "Sign"
        End With
        NextXL += WA

        SetFraction(F3, YL, "C") '文字の大きさなどを指定してFractionをつくる
    End Sub

    ''' <summary>
    ''' 分数の組み立て方
    ''' </summary>
    ''' <param name="Fraction">分数データ</param>
    ''' <param name="YL">途中で＝などを挟み改行になるため、開始点を記録する</param>
    ''' <param name="Suffix">サフィックス</param>
    Private Sub SetFraction(Fraction As String, YL As Integer, Suffix As String)
        ' Draws one number as LabelEx boxes whose names carry Suffix: 'Co' for the integer part,
        ' 'Nume' for the numerator, 'Deno' for the denominator. The input is 'W&N/D' (mixed),
        ' 'N/D' or a bare integer; '2&3/4' yields W 2, N 3, D 4. Each digit-length pair has its
        ' own placement, and a shorter part is centred over a longer one.
        Dim B1 As String = "" '単比帯分数整数部 
        Dim Nume As String = "" '単比帯分数分子 
        Dim Deno As String = ""  '単比帯分数分母
        Dim Space As Integer

        'General work
        Dim Lbl(2) As LabelEx
        For i As Integer = 0 To Lbl.Length - 1
            Lbl(i) = New LabelEx
            '重なりアルファ値　解消のため　追加して
            Me.Controls.Add(Lbl(i))
            ' A control has only one parent, so this second Add moves each box from the form into
            ' PicQuestionArea.
            PicQuestionArea.Controls.Add(Lbl(i))
        Next i

        For Each l In Lbl
            With l
                .AutoSize = False
                .CustomBorderColor = Color.Cyan '問題生成の時の色と同化
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = NFnt
                .Text = ""
            End With
        Next l

        'Analyse and sort
        If Fraction.Contains("&") AndAlso Fraction.Contains("/") Then
            Space = Fraction.IndexOf("&")
            B1 = Fraction.Substring(0, Space)
            ' Removing 'W&' leaves 'N/D', which is then split at the slash.
            Fraction = Fraction.Replace(B1 & "&", "")
            Space = Fraction.IndexOf("/")
            Nume = Fraction.Substring(0, Space)
            Deno = Fraction.Substring(Space + 1)
        ElseIf Not Fraction.Contains("&") AndAlso Fraction.Contains("/") Then
            Space = Fraction.IndexOf("/")
            Nume = Fraction.Substring(0, Space)
            Deno = Fraction.Substring(Space + 1)
        ElseIf Not Fraction.Contains("&") AndAlso Not Fraction.Contains("/") Then
            B1 = Fraction
        End If

        '帯分数の場合
        If (B1 <> "") AndAlso (Nume.Length = 1) AndAlso (Deno.Length = 1) Then
            With Lbl(0)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL, YL)
                .Text = B1
                .Name = "Co" & Suffix
            End With
            NextXL += (OneDigitWidth - 1) '重なり分考慮

            With Lbl(1)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += OneDigitWidth '重なり分考慮
        End If

        ' Offset that centres a one-digit box over a two-digit one: (42 - 28) \ 2 = 7.
        Space = (TwoDigitWidth - OneDigitWidth) \ 2
        If (B1 <> "") AndAlso (Nume.Length = 1) AndAlso (Deno.Length = 2) Then
            With Lbl(0)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL, YL)
                .Text = B1
                .Name = "Co" & Suffix
            End With
            NextXL += (OneDigitWidth - 1) '重なり分考慮

            With Lbl(1)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL + Space, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += TwoDigitWidth '重なり分考慮
        End If

        If (B1 <> "") AndAlso (Nume.Length = 2) AndAlso (Deno.Length = 1) Then
            With Lbl(0)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL, YL)
                .Text = B1
                .Name = "Co" & Suffix
            End With
            NextXL += (OneDigitWidth - 1) '重なり分考慮

            With Lbl(1)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL + Space, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += TwoDigitWidth '重なり分考慮
        End If

        If (B1 <> "") AndAlso (Nume.Length = 2) AndAlso (Deno.Length = 2) Then
            With Lbl(0)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL, YL)
                .Text = B1
                .Name = "Co" & Suffix
            End With
            NextXL += (OneDigitWidth - 1) '重なり分考慮

            With Lbl(1)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += TwoDigitWidth '重なり分考慮
        End If

        '分子分母がある場合
        If (B1 = "") AndAlso (Nume.Length = 1) AndAlso (Deno.Length = 1) Then
            With Lbl(1)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += OneDigitWidth '重なり分考慮
        End If

        If (B1 = "") AndAlso (Nume.Length = 1) AndAlso (Deno.Length = 2) Then
            With Lbl(1)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL + Space, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += 2 * OneDigitWidth '重なり分考慮
        End If

        If (B1 = "") AndAlso (Nume.Length = 1) AndAlso (Deno.Length = 3) Then
            ' (52 - 28) \ 2 = 12 px centres one digit over three.
            Dim Space2 As Integer = (ThreeDigitWidth - OneDigitWidth) \ 2
            With Lbl(1)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL + Space2, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(ThreeDigitWidth, HS)
                .Location = New Point(NextXL, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += 3 * OneDigitWidth '重なり分考慮
        End If

        If (B1 = "") AndAlso (Nume.Length = 2) AndAlso (Deno.Length = 1) Then
            With Lbl(1)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL + Space, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += 2 * OneDigitWidth '重なり分考慮
        End If

        If (B1 = "") AndAlso (Nume.Length = 2) AndAlso (Deno.Length = 2) Then
            With Lbl(1)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += 2 * OneDigitWidth '重なり分考慮
        End If

        If (B1 = "") AndAlso (Nume.Length = 2) AndAlso (Deno.Length = 3) Then
            ' (52 - 42) \ 2 = 5 px centres two digits over three.
            Dim Space2 As Integer = (ThreeDigitWidth - TwoDigitWidth) \ 2
            With Lbl(1)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL + Space2, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(ThreeDigitWidth, HS)
                .Location = New Point(NextXL, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += 3 * OneDigitWidth '重なり分考慮
        End If

        If (B1 = "") AndAlso (Nume.Length = 3) AndAlso (Deno.Length = 1) Then
            Dim Space2 As Integer = (ThreeDigitWidth - OneDigitWidth) \ 2
            With Lbl(1)
                .Size = New Size(ThreeDigitWidth, HS)
                .Location = New Point(NextXL, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(OneDigitWidth, HS)
                .Location = New Point(NextXL + Space2, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += 3 * OneDigitWidth '重なり分考慮
        End If

        If (B1 = "") AndAlso (Nume.Length = 3) AndAlso (Deno.Length = 2) Then
            Dim Space2 As Integer = (ThreeDigitWidth - TwoDigitWidth) \ 2
            With Lbl(1)
                .Size = New Size(ThreeDigitWidth, HS)
                .Location = New Point(NextXL, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(TwoDigitWidth, HS)
                .Location = New Point(NextXL + Space2, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += 3 * OneDigitWidth '重なり分考慮
        End If

        If (B1 = "") AndAlso (Nume.Length = 3) AndAlso (Deno.Length = 3) Then
            With Lbl(1)
                .Size = New Size(ThreeDigitWidth, HS)
                .Location = New Point(NextXL, YL - HS \ 2)
                .Text = Nume
                .Name = "Nume" & Suffix
            End With

            With Lbl(2)
                .Size = New Size(ThreeDigitWidth, HS)
                .Location = New Point(NextXL, YL + HS \ 2)
                .Text = Deno
                .Name = "Deno" & Suffix
            End With
            NextXL += 3 * OneDigitWidth '重なり分考慮
        End If

        '整数だけで分子分母がない場合
        If (B1 <> "") AndAlso (Nume = "") AndAlso (Deno = "") Then
            With Lbl(0) '整数
                If B1.Length = 1 Then
                    .Size = New Size(OneDigitWidth, HS)
                Else
                    .Size = New Size(TwoDigitWidth, HS)
                End If

                .Location = New Point(NextXL, YL)
                .Text = B1
                .Name = "Co" & Suffix
            End With
            If B1.Length = 1 Then
                NextXL += (OneDigitWidth - 1) '重なり分考慮
            ElseIf B1.Length = 2 Then
                NextXL += (TwoDigitWidth - 1) '重なり分考慮
            End If

        End If
        '一つのLabelですべてが収まらない分数だった場合用にLabelExを作った後で、いらなくなるNumeラベル、アンデラインline用。
        Dim Lbl3 As New Label
        ' The bar is a 2 px black label one pixel narrower than the wider part. It sits on the
        ' denominator's top edge or the numerator's bottom edge, and both fall at YL + 18. NextXL
        ' is then set to the bar's right edge minus 1, replacing the advances above. For '3/4' at
        ' NextXL 10, the bar is 27 px wide from x 10 and NextXL ends at 36.
        PicQuestionArea.Controls.Add(Lbl3)

        If Deno.Length = 3 Then '分母が三文字
            With Lbl3
                .AutoSize = False
                .Width = ThreeDigitWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .BackColor = Color.Black
                .Location = New Point(Lbl(2).Location.X, Lbl(2).Location.Y - 1)
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = Lbl3.Location.X + Lbl3.Width - 1 '重なり考慮
        ElseIf Deno.Length = 2 AndAlso Nume.Length = 3 Then  '分母が２分子が３
            With Lbl3
                .AutoSize = False
                .Width = ThreeDigitWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(Lbl(1).Location.X, Lbl(1).Location.Y + HS - 1)
                .BackColor = Color.Black
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = Lbl3.Location.X + Lbl3.Width - 1 '重なり考慮
        ElseIf Deno.Length = 2 AndAlso (Nume.Length = 2 OrElse Nume.Length = 1) Then
            With Lbl3
                .AutoSize = False
                .Width = TwoDigitWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .BackColor = Color.Black
                .Location = New Point(Lbl(2).Location.X, Lbl(2).Location.Y - 1)
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = Lbl3.Location.X + Lbl3.Width - 1 '重なり考慮
        ElseIf Deno.Length = 1 AndAlso Nume.Length = 3 Then
            With Lbl3
                .AutoSize = False
                .Width = ThreeDigitWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(Lbl(1).Location.X, Lbl(1).Location.Y + HS - 1)
                .BackColor = Color.Black
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = Lbl3.Location.X + Lbl3.Width - 1 '重なり考慮
        ElseIf Deno.Length = 1 AndAlso Nume.Length = 2 Then
            With Lbl3
                .AutoSize = False
                .Width = TwoDigitWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(Lbl(1).Location.X, Lbl(1).Location.Y + HS - 1)
                .BackColor = Color.Black
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = Lbl3.Location.X + Lbl3.Width - 1 '重なり考慮
        ElseIf Deno.Length = 1 AndAlso Nume.Length = 1 Then
            With Lbl3
                .AutoSize = False
                .Width = OneDigitWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(Lbl(1).Location.X, Lbl(1).Location.Y + HS - 1)
                .BackColor = Color.Black
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = Lbl3.Location.X + Lbl3.Width - 1 '重なり考慮
        Else
            ' There is no numerator or denominator here (a bare integer), so no bar is drawn.
            Lbl3.Dispose()
        End If
        ' Parts left empty are disposed, such as the unused 'Co' box of '3/4' or the 'Nume' and
        ' 'Deno' boxes of '12'. This depends on the boxes still holding answer text, which BtnNext
        ' blanks only afterwards.
        For Each l As LabelEx In Lbl
            If l.Text = "" Then
                l.Dispose()
            End If
        Next
    End Sub

    ''' <summary>
    ''' 最大公約数
    ''' </summary>
    ''' <param name="N1"></param>
    ''' <param name="N2"></param>
    ''' <returns></returns>
    Function GCD(ByVal N1 As Integer, ByVal N2 As Integer) As Integer
        ' Trial division from 1 to the larger absolute value, keeping the last common divisor:
        ' GCD(12, 18) tests 1 to 18 and keeps 6. If one argument is 0, the result is the other's
        ' absolute value; GCD(0, 0) returns 0 because the loop does not run.
        Dim MyGCD As Integer

        N1 = System.Math.Abs(N1)
        N2 = System.Math.Abs(N2)
        For i As Integer = 1 To System.Math.Max(N1, N2)
            If N1 Mod i = 0 AndAlso N2 Mod i = 0 Then
                MyGCD = i
            End If
        Next

        Return MyGCD
    End Function
End Class
