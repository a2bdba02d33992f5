''' <summary>
''' FractionOnlyBuildPaintData: rows of "word@@colour@x@y" units joined by "#".
''' </summary>
Public Class AdviceTests

    Private Shared Function Rows(ParamArray Advice() As String) As List(Of List(Of String()))
        Dim Data = New FractionOnlyBuildPaintData(Advice.ToList()).Result()
        Return Data.Select(Function(Row) Row.Split("#"c).Select(Function(U) U.Split("@"c)).ToList()).ToList()
    End Function

    Private Shared Function Unit(Row As List(Of String()), Word As String) As String()
        Return Row.Single(Function(U) U(0) = Word)
    End Function

    Private Shared Function X(U As String()) As Single
        Return CSng(U(3))
    End Function

    Private Shared Function Y(U As String()) As Single
        Return CSng(U(4))
    End Function

    <Fact>
    Public Sub FractionsStandOverTheirBarAndLinesGoDown()
        Dim Data = Rows("①0.2=2/10" & vbCr & "ó約分しない", "②3/1")
        Assert.Equal(3, Data.Count)
        Dim Text = Unit(Data(0), "①0.2=")
        Dim Nume = Unit(Data(0), "2")
        Dim Deno = Unit(Data(0), "10")
        Dim Bar = Data(0).Single(Function(U) U(0).StartsWith("─"))
        Assert.Equal(4, Data(0).Count)
        Assert.All(Data(0), Sub(U) Assert.Equal("ð", U(2)))
        ' Numerator above the text's middle, denominator below; the fraction right of the text.
        Assert.True(Y(Nume) < Y(Text) AndAlso Y(Text) < Y(Deno))
        Assert.Equal(Y(Text), Y(Bar))
        Assert.True(X(Text) = 0 AndAlso X(Bar) > 0)
        ' Both centred on the bar: the narrower numerator starts further right.
        Assert.True(X(Bar) <= X(Deno) AndAlso X(Deno) < X(Nume))
        ' The marker turns the text after it crimson, on a line below the fraction.
        Dim Second = Unit(Data(1), "約分しない")
        Assert.Equal("ó", Second(2))
        Assert.True(Y(Second) > Y(Deno))
        ' The next entry starts black again, below.
        Assert.Equal("ð", Unit(Data(2), "3")(2))
        Assert.True(Y(Unit(Data(2), "3")) > Y(Second))
    End Sub

    <Fact>
    Public Sub BracketsGroupAProductAndKeepTheirColours()
        Dim Data = Rows("[ó2ð×1×ò3ð]/[ò3ð×5×ó4ð]=1/6")
        Dim Row = Data.Single()
        Assert.DoesNotContain(Row, Function(U) U(0).Contains("[") OrElse U(0).Contains("]"))
        Dim Words = Row.Select(Function(U) U(0) & U(2)).ToList()
        Assert.Equal({"2ó", "×1×ð", "3ò", "─ð", "3ò", "×5×ð", "4ó"}, Words.Take(7).Select(Function(W) If(W.StartsWith("─"), "─" & W.Last, W)))
        ' The numerator's pieces share one line and follow each other.
        Assert.Equal(1, Row.Take(3).Select(Function(U) Y(U)).Distinct().Count())
        Assert.True(X(Row(0)) < X(Row(1)) AndAlso X(Row(1)) < X(Row(2)))
        Assert.True(Y(Row(0)) < Y(Row(4)))
        Assert.Equal("=", Row(7)(0))
    End Sub
End Class
