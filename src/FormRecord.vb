' Shows a score for each of three numbered categories as a progress bar and a label. Load lays out
' the rows, the owner-relative position and the 0/50/100 scale labels. Shown then reads
' result.txt, merges lines with the same title, turns the counts into percentages and fills the
' bars. Paint draws a vertical guide at the bars' midpoint, which relies on positions set in Load.
Option Strict On
Option Explicit On

Imports System.IO
'成績を表示するフォーム
Public Class FormRecord
    'フォームロード
    Private Sub FormRecord_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Font = New Font("メイリオ", 9)
        '全てのコントロールの高さを揃える
        For Each ctrl As Control In Me.Controls
            ctrl.Height = 20
        Next
        Dim Labels() As Label = {Label1, Label2, Label3}
        Dim LblResults() As Label = {LblResult1, LblResult2, LblResult3}
        Dim cpbs() As ColorProgressBar = {CPBar1, CPBar2, CPBar3}
        Dim count As Integer = Labels.Length
        For i = 0 To count - 1
            Labels(i).AutoSize = False
            Labels(i).Size = New Size(220, 20)
            ' Each row is 30 px below the last, and labels sit 2 px lower than their bars: row 0
            ' is at y=42 and row 2 is at y=102.
            Labels(i).Location = New Point(12, 30 * i + 42)
            Labels(i).AutoEllipsis = True
        Next
        For i = 0 To count - 1
            cpbs(i).Location = New Point(250, 30 * i + 40)
            cpbs(i).Width = 300
        Next
        For i = 0 To count - 1
            LblResults(i).Location = New Point(560, 30 * i + 40)
        Next
        ' The client size is the far edge of the last result label plus a 40 px margin.
        Dim formWidth As Integer = LblResults(count - 1).Location.X + LblResults(count - 1).Width + 40
        Dim formHeight As Integer = LblResults(count - 1).Location.Y + LblResults(count - 1).Height + 40
        Me.ClientSize = New Size(formWidth, formHeight)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        ' Owner is read directly, so the form must be shown with an owner.
        Me.Location = New Point(Owner.Location.X + 50, Owner.Location.Y + 50)
        lblMem0.Location = New Point(CPBar1.Location.X - 8, CPBar1.Location.Y - 23)
        ' The "50" scale label is centred over the bar's middle: 250 + 300\2 - 14 = 386.
        lblMem50.Location = New Point(CPBar1.Location.X + CPBar1.Width \ 2 - 14, CPBar1.Location.Y - 23)
        lblMem100.Location = New Point(CPBar1.Location.X + CPBar1.Width - 22, CPBar1.Location.Y - 23)
    End Sub

    'フォーム表示後
    Private Sub FormRecord_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        'result.txtから結果を読み込む
        Dim sr As New StreamReader(Application.StartupPath & "\Parts\result.txt")
        Dim Results As New List(Of String)
        While Not sr.EndOfStream
            Results.Add(sr.ReadLine)
        End While
        sr.Close()

        '結果からそれぞれパーツを取り出し、リストにする
        Dim Titles As New List(Of String)
        Dim Corrects As New List(Of Integer)
        Dim Totals As New List(Of Integer)
        For Each r In Results
            ' Each line must be "title,correct,total". A missing field or a non-numeric count
            ' throws.
            Dim rs() As String = r.Split(","c)
            Titles.Add(rs(0))
            Corrects.Add(CInt(rs(1)))
            Totals.Add(CInt(rs(2)))
        Next
        '同じ名前の項目は合計する
Take:
        ' Removing an item shifts the indices, so the scan restarts from the top after each merge.
        ' For example, titles 1,2,1 become 1,2, with the counts summed into the first 1.
        For i = 0 To Titles.Count - 1
            For j = i + 1 To Titles.Count - 1
                If Titles(i) = Titles(j) Then
                    Corrects(i) += Corrects(j)
                    Totals(i) += Totals(j)
                    Titles.RemoveAt(j)
                    Corrects.RemoveAt(j)
                    Totals.RemoveAt(j)
                    GoTo Take
                End If
            Next
        Next
        '点数を計算してリストにする
        Dim Points As New List(Of Integer)
        For i = 0 To Titles.Count - 1
            ' The percentage is truncated by integer division, so 7/9 gives 700\9 = 77. A total of
            ' 0 throws.
            Points.Add(100 * Corrects(i) \ Totals(i))
        Next

        'コントロールの内容をリセットする
        Dim LblResults() = {LblResult1, LblResult2, LblResult3}
        For Each lbl In LblResults
            lbl.Text = ""
            lbl.AutoSize = True
            lbl.Size = New Size(50, lbl.Height)
            lbl.TextAlign = ContentAlignment.MiddleRight
        Next
        Dim cpbs() = {CPBar1, CPBar2, CPBar3}
        '結果を表示する
        For Each Title In Titles
            Dim index As Integer = Titles.IndexOf(Title)
            Dim point As Integer = Points(index)
            ' Titles must be "1" to "3", and each picks its row by CInt(Title) - 1.
            cpbs(CInt(Title) - 1).Value = point
            LblResults(CInt(Title) - 1).Text = $"{point.ToString,4} 点({Corrects(index).ToString}/{Totals(index).ToString})"
        Next
    End Sub

    '中央に点線を描く
    Private Sub FormRecord_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' The guide shares its x with the bars' midpoint, the 50 mark, and runs from 5 px above
        ' the first bar to 5 px below the third.
        Dim x1 As Integer = CPBar1.Location.X + CPBar1.Width \ 2
        Dim y1 As Integer = CPBar1.Location.Y - 5
        Dim x2 As Integer = x1
        Dim y2 As Integer = CPBar3.Location.Y + CPBar3.Height + 5
        e.Graphics.DrawLine(Pens.DarkGray, x1, y1, x2, y2)
    End Sub

End Class
