''' <summary>
''' Checks the records side of FormMain: the scores dialog that sums result.txt per stage, the
''' confirmation that clears the records, and the menu item that depends on result.txt existing.
''' Each test writes its own result.txt or ChallengeTimes.txt into Parts, since UiTest removes both
''' first. Dialogs are driven through WhenShown, whose action runs inside the dialog's modal loop
''' before the menu click returns.
''' </summary>
Public Class RecordTests
    Inherits UiTest

    <Fact>
    Public Sub RecordsAddUpEachStage()
        ' Lines read stage,right,asked: stage 1 sums to 7 of 10, 70 points; stage 2 to 4 of 4, 100
        ' points.
        IO.File.WriteAllLines(ResultFile, {"1,3,5", "2,4,4", "1,4,5"})
        Dim Main = ShowMain()
        Dim Record = My.Forms.FormRecord
        WhenShown(Record, Sub()
                              Assert.Equal("70 点(7/10)", Record.LblResult1.Text.Trim())
                              Assert.Equal("100 点(4/4)", Record.LblResult2.Text.Trim())
                              ' Stage 3 has no line, so its label stays empty and its bar stays at
                              ' 0.
                              Assert.Equal("", Record.LblResult3.Text)
                              Assert.Equal({70, 100, 0}, {Record.CPBar1.Value, Record.CPBar2.Value, Record.CPBar3.Value})
                              ' The bar is coloured over 70 % of its width, and BackColor after that.
                              Dim Bar = Record.CPBar1
                              Using Picture As New Bitmap(Bar.Width, Bar.Height)
                                  Bar.DrawToBitmap(Picture, New Rectangle(Point.Empty, Bar.Size))
                                  ' With Value 70, the pixel at 65 % of the width lies inside the
                                  ' fill and the one at 75 % outside it.
                                  Assert.NotEqual(Bar.BackColor.ToArgb, Picture.GetPixel(Bar.Width * 65 \ 100, Bar.Height \ 2).ToArgb)
                                  Assert.Equal(Bar.BackColor.ToArgb, Picture.GetPixel(Bar.Width * 75 \ 100, Bar.Height \ 2).ToArgb)
                              End Using
                              Record.Close()
                          End Sub)
        Main.今までの成績RTSMI.PerformClick()
        Assert.True(Record.IsDisposed)
    End Sub

    <Fact>
    Public Sub ClearingHappensOnlyOnYes()
        IO.File.WriteAllLines(ResultFile, {"1,3,5"})
        IO.File.WriteAllLines(TimesFile, {"1,2", "2,0", "3,5"})
        Dim Main = ShowMain()

        Dim Confirm = My.Forms.FormConfirm
        WhenShown(Confirm, Sub() Confirm.BtnNo.PerformClick())
        Main.成績のクリアCTSMI.PerformClick()
        ' いいえ leaves both files exactly as written.
        Assert.Equal({"1,3,5"}, IO.File.ReadAllLines(ResultFile))
        Assert.Equal({"1,2", "2,0", "3,5"}, IO.File.ReadAllLines(TimesFile))

        Confirm = My.Forms.FormConfirm
        WhenShown(Confirm, Sub() Confirm.BtnYes.PerformClick())
        Main.成績のクリアCTSMI.PerformClick()
        Assert.False(IO.File.Exists(ResultFile))
        ' はい deletes result.txt but rewrites the counts with a zero for every stage, and the dot
        ' labels go blank.
        Assert.Equal({"1,0", "2,0", "3,0"}, IO.File.ReadAllLines(TimesFile))
        Assert.Equal({"", "", ""}, Field(Of Label())(Main, "LblChallengeCount").Select(Function(L) L.Text))
    End Sub

    <Fact>
    Public Sub RecordsMenuOpensOnlyWithAResultFile()
        Dim Main = ShowMain()
        ' Opening the 成績 menu refreshes whether 今までの成績 is enabled, so the file is written between
        ' the two clicks.
        Main.成績RTSMI.PerformClick()
        Assert.False(Main.今までの成績RTSMI.Enabled)
        IO.File.WriteAllLines(ResultFile, {"3,1,1"})
        Main.成績RTSMI.PerformClick()
        Assert.True(Main.今までの成績RTSMI.Enabled)
    End Sub
End Class
