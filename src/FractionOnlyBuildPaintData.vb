''' <summary>
''' アドバイスの文字列を、PicAdvice_Paint が描くデータにする。
''' 描く1行が Result() の1つの要素で、要素は "#" でつないだ単位 "文字@@色の印@x@y" からなる。
''' x と y は描く時に 1.2 倍されるので、ここでは 12 ポイントの文字の大きさを 1.2 で割って進める。
''' 分数 (n/d と [a×b×c]/[d×e×f]) は、分子、線、分母を縦に並べ、中央をそろえて描く。
''' </summary>
Public Class FractionOnlyBuildPaintData
    ''' <summary>
    ''' One string per drawn row, built entirely by the constructor and handed out unchanged by
    ''' Result.
    ''' </summary>
    Dim PaintData As New List(Of String)
    Dim Units As List(Of String) 'いま組み立てている行の単位
    ''' <summary>
    ''' Pieces updates this as it meets markers, so a colour carries on across pieces and lines
    ''' until the next marker; the constructor resets it to black for each entry.
    ''' </summary>
    Dim Colour As String 'いまの色の印
    ''' <summary>
    ''' Points at the 1×1 measuring bitmap's Graphics, which exists only inside the constructor's
    ''' Using, so WordWidth works only during construction.
    ''' </summary>
    Dim G As Graphics
    Dim Fnt As New Font("メイリオ", 12) 'PicAdvice_Paint と同じ文字
    Const Scale As Single = 1.2F
    Const Markers As String = "ðñòóôõ" '黒、グレー、青、赤、緑、黄
    Const Bar As String = "─" '分数の線

    Public Sub New(Advice As List(Of String))
        ' A fraction is [..]/[..], whose brackets may hold colour markers, or digits/digits.
        Dim Fraction As New System.Text.RegularExpressions.Regex("\[([^\]]*)\]/\[([^\]]*)\]|(\d+)/(\d+)")
        Using Bmp As New Bitmap(1, 1), Measure As Graphics = Graphics.FromImage(Bmp)
            G = Measure
            Dim LineHeight As Single = G.MeasureString("あ", Fnt).Height / Scale
            Dim Top As Single = 0
            For Each Entry As String In Advice
                Colour = "ð" 'アドバイスは黒で始まる
                For Each Line As String In Entry.Split(CChar(vbCr))
                    Units = New List(Of String)
                    Dim Found = Fraction.Matches(Line)
                    ' A line with a fraction is two lines tall: numerator, then denominator, with
                    ' the bar and the plain text on the middle.
                    Dim TextTop As Single = If(Found.Count > 0, Top + LineHeight / 2, Top)
                    Dim X As Single = 0
                    Dim Start As Integer = 0
                    For Each M As System.Text.RegularExpressions.Match In Found
                        ' Pieces reads any marker in this text, so Colour is already the one in
                        ' force where the fraction starts.
                        X = Place(Pieces(Line.Substring(Start, M.Index - Start)), X, TextTop)
                        ' Taken before the numerator's Pieces call, whose markers would otherwise
                        ' change the bar's colour.
                        Dim BarColour As String = Colour
                        ' Groups 1 and 2 come from the bracketed form, 3 and 4 from the digits
                        ' form; only the inner text is kept, so brackets are never drawn.
                        Dim Nume = Pieces(If(M.Groups(1).Success, M.Groups(1).Value, M.Groups(3).Value))
                        Dim Deno = Pieces(If(M.Groups(2).Success, M.Groups(2).Value, M.Groups(4).Value))
                        Dim NumeWidth As Single = Nume.Sum(Function(P) WordWidth(P(0)))
                        Dim DenoWidth As Single = Deno.Sum(Function(P) WordWidth(P(0)))
                        Dim BarWord As String = Bar
                        ' The bar grows one ─ at a time until it is at least as wide as the wider
                        ' of numerator and denominator, so it can be slightly wider than both.
                        While WordWidth(BarWord) < Math.Max(NumeWidth, DenoWidth)
                            BarWord &= Bar
                        End While
                        Dim BarWidth As Single = WordWidth(BarWord)
                        ' Centring on the bar: a bar 30 wide and a numerator 10 wide put the
                        ' numerator (30-10)/2 = 10 in from the bar's left edge.
                        Place(Nume, X + (BarWidth - NumeWidth) / 2, Top)
                        Place(New List(Of String()) From {New String() {BarWord, BarColour}}, X, TextTop)
                        Place(Deno, X + (BarWidth - DenoWidth) / 2, Top + LineHeight)
                        ' The following text starts after the bar, which already covers both
                        ' numerator and denominator.
                        X += BarWidth
                        Start = M.Index + M.Length
                    Next
                    ' Text after the last fraction, or the whole line when nothing matched.
                    Place(Pieces(Line.Substring(Start)), X, TextTop)
                    ' An empty line adds no row, but Top still moves down below, leaving a blank
                    ' gap.
                    If Units.Count > 0 Then
                        PaintData.Add(String.Join("#", Units))
                    End If
                    Top += If(Found.Count > 0, 2 * LineHeight, LineHeight)
                Next
            Next
        End Using
        ' Fnt is released here, after all measuring, since nothing measures once construction is
        ' over.
        Fnt.Dispose()
    End Sub

    Public Function Result() As List(Of String)
        Return PaintData
    End Function

    ''' <summary>
    ''' 文字列を、色の印で区切った (文字, 色の印) の並びにする。印は後ろの文字の色を変える。
    ''' </summary>
    Private Function Pieces(Text As String) As List(Of String())
        Dim List As New List(Of String())
        Dim Word As String = ""
        For Each C As Char In Text
            If Markers.Contains(C) Then
                ' A marker at the start or two markers in a row add no empty piece.
                If Word <> "" Then List.Add({Word, Colour})
                Word = ""
                Colour = C
            Else
                Word &= C
            End If
        Next
        If Word <> "" Then List.Add({Word, Colour})
        Return List
    End Function

    ''' <summary>
    ''' 並びを Left から右へ、高さ Y に置いて、右端を返す。
    ''' </summary>
    Private Function Place(List As List(Of String()), Left As Single, Y As Single) As Single
        For Each P In List
            ' Split on "@", the doubled @@ leaves an empty field, so the marker is field 2, x
            ' field 3 and y field 4, as the tests read them; ("2", "ð") at 10, 5 gives 2@@ð@10@5.
            Units.Add(P(0) & "@@" & P(1) & "@" & CStr(Left) & "@" & CStr(Y))
            Left += WordWidth(P(0))
        Next
        Return Left
    End Function

    Private Function WordWidth(Word As String) As Single
        Return G.MeasureString(Word, Fnt).Width / Scale
    End Function
End Class
