''' <summary>
''' The main menu window for a sixth-grade fraction and decimal drill. Load builds a group box of
''' three clickable stage titles, with a row of challenge marks under each. Shown fills
''' ChallengeTimes from Parts\ChallengeTimes.txt and draws the marks. A title click picks a question
''' generator, fills the public Question list, runs FormStage modally and redraws the marks. The
''' menu handlers open the record and about dialogs, clear the saved results, and toggle the Sound
''' and Marutsuke flags, which are kept in My.Settings.
''' </summary>
Public Class FormMain
    Const StageCount As Integer = 3
    Public NowStage As Integer
    Dim Lbl(3) As Label
    Dim LblChallengeCount(StageCount - 1) As Label
    Dim GBox As GroupBox
    Public ChallengeTimes(StageCount - 1) As Integer
    Public Sound As Boolean = True
    Public Marutsuke As Boolean = True
    Public Question As New List(Of String)
    Public StageTitle() As String

    'フォームの表示位置を復元する
    Private Sub FormMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        'FormMainのサイズが変わった時、FormMainの表示位置を復元する
        Me.Left = My.Settings.Left
        ' The position comes from the values the FormClosing handler stores, so any size change,
        ' including the ClientSize change in Load, moves the form back to its last saved spot.
        Me.Top = My.Settings.Top
    End Sub

    'フォームの表示位置を記録する
    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' These values are read back by the Resize handler.
        My.Settings.Left = Me.Left
        My.Settings.Top = Me.Top
    End Sub


    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "小６分数、小数、整数のまじったかけ算とわり算"
        GBox = New GroupBox
        Me.Controls.Add(GBox)
        With GBox
            .Text = "ステージ"
            .Location = New Point(25, 50)
            .Font = New Font("メイリオ", 10.5!)
        End With
        Dim i As Integer
        ' The stage-2 entry holds a run of full-width spaces so that the red LblEXPLAIN label,
        ' added below at (240, 70), fills that gap on the second row.
        StageTitle = {"１．小数を分数になおす", _
                      "２．小数を分数になおし、それを　　　　　にする", _
                      "３．分数、小数、整数のまじったかけ算とわり算"}
        For i = 0 To StageCount - 1
            Lbl(i) = New Label
            With Lbl(i)
                .Parent = GBox
                .AutoSize = False     'AutoSize を無効にする
                'この時に指定サイズが自動修正されることに注意
                .AutoEllipsis = True    'Label に "…" を表示
                'ellipsis(エリプシス) : 省略記号
                .Size = New Size(350, 20)
                .Text = StageTitle(i)
                ' Rows are 40 pixels apart, so the titles sit at Y = 30, 70 and 110.
                .Location = New Point(25, 30 + i * 40)
                .Name = "Label" & i.ToString
            End With
        Next
        'ステージ2に既約分数を追加（LBL1を変更）
        Dim LblEXPLAIN As New Label
        Dim LblEXPLAIN_Kiyaku As New Label
        GBox.Controls.Add(LblEXPLAIN)
        With LblEXPLAIN
            .AutoSize = True
            .ForeColor = Color.Red
            .Text = "既約分数"
            .Location = New Point(240, 70)
            .BringToFront()
        End With
        GBox.Controls.Add(LblEXPLAIN_Kiyaku)
        With LblEXPLAIN_Kiyaku
            .AutoSize = True
            .Text = "[注] 既約分数(きやくぶんすう)…約分できない分数"
            .Location = New Point(25, 170)
        End With
        ' This replaces only the array entry with the full wording; Lbl(1) keeps the spaced text
        ' it was given above.
        StageTitle(1) = "２．小数を分数になおし、それを既約分数にする"

        For i = 0 To StageCount - 1
            LblChallengeCount(i) = New Label
            Me.Controls.Add(LblChallengeCount(i))
            With LblChallengeCount(i)
                ' Setting Parent moves the label from the form into the group box, so its location
                ' is relative to GBox.
                .Parent = GBox
                .BringToFront()         '最前面へ移動
                .AutoSize = True
                ' Each mark row sits 24 pixels right of the title's left edge, directly below the
                ' title. For stage 1: X = 25 + 24 = 49 and Y = 30 + 20 = 50.
                .Location = New Point(Lbl(0).Location.X + 24, Lbl(i).Location.Y + Lbl(i).Height)
            End With
        Next

        '表示
        GBox.Size = New Size(25 + Lbl(0).Width + 25, (Lbl(1).Location.Y - Lbl(0).Location.Y) * StageCount + 75)
        Me.ClientSize = New Size(25 + GBox.Width + 25, GBox.Location.Y + GBox.Height + 25)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        ' With a fixed border and a maximum equal to the current size, maximizing cannot enlarge
        ' the window.
        Me.MaximumSize = Me.Size    '最大化に対するフォーム最大サイズ

        For i = 0 To StageCount - 1
            AddHandler Lbl(i).MouseEnter, AddressOf Label_MouseEnter
        Next

        For i = 0 To StageCount - 1
            AddHandler Lbl(i).MouseLeave, AddressOf Label_MouseLeave
        Next

        For i = 0 To StageCount - 1
            AddHandler Lbl(i).Click, AddressOf StageClick
        Next

        Sound = My.Settings.Sound
        If Sound = True Then
            ' The menu checkmarks are only set here, never cleared, so they start out matching the
            ' saved flags only when those flags are True.
            Me.正誤音STSMI.Checked = True
        End If
        Marutsuke = My.Settings.Marutsuke
        If Marutsuke = True Then
            丸付けMTSMI.Checked = True
        End If
    End Sub


    Private Sub FormMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If System.IO.File.Exists(Application.StartupPath & "\Parts\ChallengeTimes.txt") = True Then
            ' The file is read as Shift_JIS, the same encoding the clear handler uses to write it.
            Dim File As New System.IO.StreamReader(Application.StartupPath & "\Parts\ChallengeTimes.txt", System.Text.Encoding.GetEncoding("shift_jis"))
            Dim Bufferline As New List(Of String)
            While (File.EndOfStream = False)
                Bufferline.Add(File.ReadLine())
            End While
            File.Close()

            Dim Line As New List(Of String)
            Dim Times As New List(Of Integer)
            For Each buf In Bufferline
                ' Each line is expected as "stage,count"; the count part must convert with CInt.
                Dim buf2() As String = buf.Split(","c)
                Line.Add(buf2(0))
                Times.Add(CInt(buf2(1)))
            Next

            For Each bufLine In Line
                Dim StageNumber As Integer = Array.IndexOf(Line.ToArray, bufLine)
                ChallengeTimes(StageNumber) = Times(StageNumber)
            Next
            Call ChallengeTimesMark()
        End If

    End Sub

    Private Sub Label_MouseEnter(sender As Object, e As EventArgs)
        Dim Lbl As Label = DirectCast(sender, Label)
        Lbl.Cursor = Cursors.Hand   'カーソルを指の形にする
        Lbl.ForeColor = Color.Blue  'ラベルの表示を青字にする
        ' Each hover makes a new bold Font; the MouseLeave handler disposes it.
        Lbl.Font = New Font(Lbl.Font, FontStyle.Bold)
    End Sub

    Private Sub Label_MouseLeave(sender As Object, e As EventArgs)
        Dim Lbl As Label = DirectCast(sender, Label)
        Lbl.ForeColor = SystemColors.ControlText
        ' The bold font is kept until ResetFont has made the label inherit the GroupBox font
        ' again, so the label never refers to a disposed font.
        Dim BoldFont As Font = Lbl.Font
        Lbl.ResetFont() 'GroupBox の普通の文字に戻す
        BoldFont.Dispose()
    End Sub

    Private Sub StageClick(sender As Object, e As EventArgs)
        Dim Lbl As Label = DirectCast(sender, Label)
        ' The names "Label0" to "Label2" come from Load; they map to stages 1 to 3.
        Select Case Lbl.Name
            Case "Label0"
                NowStage = 1
            Case "Label1"
                NowStage = 2
            Case "Label2"
                NowStage = 3
        End Select

        Select Case NowStage
            Case 1
                Dim GetQ1 As New GetQues1
                ' Each stage uses its own generator, and its ResultQuestion list replaces the
                ' public Question list before the stage form opens.
                Me.Question = GetQ1.ResultQuestion()
            Case 2
                Dim GetQ2 As New GetQues2
                Me.Question = GetQ2.ResultQuestion()
            Case 3
                Dim GetQ3 As New GetQues3
                Me.Question = GetQ3.ResultQuestion()
        End Select

        Me.Hide()

        With My.Forms.FormStage
            .ShowDialog()
            ' Disposing the default FormStage instance makes the next access to My.Forms.FormStage
            ' create a fresh one.
            .Dispose()
        End With

        ' Redrawn after the stage form closes so that any change to ChallengeTimes shows up.
        Call ChallengeTimesMark()

    End Sub

    Private Sub ChallengeTimesMark()
        Dim i As Integer
        For i = 0 To StageCount - 1
            LblChallengeCount(i).Text = ""
        Next

        For i = 0 To StageCount - 1
            Dim Ring As Integer = ChallengeTimes(i)
            ' At most ten dots are drawn, with a space after every fifth. For example, 7 gives
            ' "●●●●● ●●", and 13 gives "●●●●● ●●●●● 13" because the real count is appended once
            ' the cap is reached. A count of 0 leaves the row empty.
            If Ring > 10 Then Ring = 10
            Dim j As Integer

            For j = 1 To Ring
                LblChallengeCount(i).Text &= "●"
                LblChallengeCount(i).ForeColor = Color.DodgerBlue
                If j Mod 5 = 0 Then
                    LblChallengeCount(i).Text &= " "
                End If
            Next

            If Ring = 10 Then
                LblChallengeCount(i).Text &= ChallengeTimes(i).ToString
            End If
        Next
    End Sub

    Private Sub 閉じるCTSMI_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub 成績RTSMI_Click(sender As Object, e As EventArgs) Handles 成績RTSMI.Click

        ' Runs when the record menu opens: the view item is enabled only if result.txt exists, and
        ' the clear item only if ChallengeTimes.txt exists.
        Dim Seiseki As String = Application.StartupPath & "\Parts\result.txt"
        If System.IO.File.Exists(Seiseki) = True Then
            今までの成績RTSMI.Enabled = True
        Else
            今までの成績RTSMI.Enabled = False
        End If

        Seiseki = Application.StartupPath & "\Parts\ChallengeTimes.txt"
        If System.IO.File.Exists(Seiseki) = True Then
            成績のクリアCTSMI.Enabled = True
        Else
            成績のクリアCTSMI.Enabled = False
        End If

    End Sub

    Private Sub 今までの成績RTSMI_Click(sender As Object, e As EventArgs) Handles 今までの成績RTSMI.Click
        With My.Forms.FormRecord
            .StartPosition = FormStartPosition.CenterScreen
            .ShowDialog(Me)
            .Dispose()
        End With
    End Sub

    Private Sub 成績のクリアCTSMI_Click(sender As Object, e As EventArgs) Handles 成績のクリアCTSMI.Click
        With My.Forms.FormConfirm
            .StartPosition = FormStartPosition.CenterParent
            ' Because the dialog is shown modally, DialogResult is read only after the user has
            ' answered.
            .ShowDialog(Me)

            'Yesが選択された時は成績を消去する
            If (.DialogResult = DialogResult.Yes) Then

                System.IO.File.Delete(Application.StartupPath & "\Parts\result.txt")
                System.IO.File.Delete(Application.StartupPath & "\Parts\ChallengeTimes.txt")
                Dim File As New System.IO.StreamWriter(Application.StartupPath & "\Parts\ChallengeTimes.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
                For iStr = 0 To ChallengeTimes.Length - 1
                    ' Writes "1,0", "2,0" and "3,0", the same layout the Shown handler parses, so
                    ' the next start loads zeros.
                    File.WriteLine((iStr + 1).ToString + "," + "0")
                Next
                File.Close()
                ' One zero per stage.
                ChallengeTimes = New Integer(StageCount - 1) {}
                ChallengeTimesMark()
            End If
            .Dispose()
        End With
    End Sub

    Private Sub 操作説明MTSMI_Click(sender As Object, e As EventArgs) Handles 操作説明MTSMI.Click
        ' Opens the help page with the program associated with .html files.
        System.Diagnostics.Process.Start(Application.StartupPath & "\Parts\操作説明書\index.html")
    End Sub

    Private Sub バージョン情報ATSMI_Click(sender As Object, e As EventArgs) Handles バージョン情報ATSMI.Click
        With My.Forms.AboutBox1
            .ShowDialog(Me)
            .Dispose()
        End With
    End Sub

    Private Sub 正誤音を出すSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 正誤音STSMI.Click
        ' The field, the saved setting and the checkmark are flipped together so that they stay in
        ' step.
        If Me.正誤音STSMI.Checked = True Then
            Sound = False
            My.Settings.Sound = False
            Me.正誤音STSMI.Checked = False
        Else
            Sound = True
            My.Settings.Sound = True
            Me.正誤音STSMI.Checked = True
        End If
    End Sub

    Private Sub 丸付けをするMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 丸付けMTSMI.Click
        ' Same three-way toggle as the sound item, applied to the Marutsuke flag.
        If Me.丸付けMTSMI.Checked = True Then
            Marutsuke = False
            My.Settings.Marutsuke = False
            Me.丸付けMTSMI.Checked = False
        Else
            Marutsuke = True
            My.Settings.Marutsuke = True
            Me.丸付けMTSMI.Checked = True
        End If
    End Sub

    Private Sub 閉じるCTSMI_Click_1(sender As Object, e As EventArgs) Handles 閉じるCTSMI.Click
        ' Closing raises FormClosing, which records the window position.
        Me.Close()
    End Sub
End Class
