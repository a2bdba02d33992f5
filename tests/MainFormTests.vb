''' <summary>
''' Checks the main window from outside. One test starts part.exe under mono as a separate process
''' and watches its standard error; the others show FormMain through UiTest's ShowMain and drive it
''' by menu clicks or by protected Control methods called through reflection. State shared with the
''' program lives in the My.Forms default instances, My.Settings and the ChallengeTimes file in
''' Parts, which UiTest deletes before each test.
''' </summary>
Public Class MainFormTests
    Inherits UiTest

    <Fact>
    Public Sub PartExeStartsAsTheReadmeStartsIt()
        Dim Info As New ProcessStartInfo("mono", "part.exe") With {
            .WorkingDirectory = Application.StartupPath,
            .UseShellExecute = False,
            .RedirectStandardError = True}
        ' MONO_IOMAP=all makes Mono match file paths regardless of case and slash direction.
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim Errors As New Text.StringBuilder
        Using P = Process.Start(Info)
            AddHandler P.ErrorDataReceived, Sub(sender, e)
                                                ' ErrorDataReceived runs on a pool thread, so the
                                                ' shared builder is locked.
                                                SyncLock Errors
                                                    Errors.AppendLine(e.Data)
                                                End SyncLock
                                            End Sub
            P.BeginErrorReadLine()
            ' A program that is still running after eight seconds has started; exiting earlier
            ' fails the test with its stderr as the message.
            Dim Exited = P.WaitForExit(8000)
            If Not Exited Then P.Kill()
            ' The untimed wait also lets the asynchronous stderr reads finish before Errors is
            ' inspected.
            P.WaitForExit()
            Assert.False(Exited, Errors.ToString)
        End Using
        Assert.DoesNotContain("Exception", Errors.ToString)
    End Sub

    <Fact>
    Public Sub MainFormShowsTheStagesAndHowOftenEachWasDone()
        IO.File.WriteAllLines(TimesFile, {"1,3", "2,12", "3,0"})
        Dim Main = ShowMain()
        Assert.Equal({"１．小数を分数になおす", "２．小数を分数になおし、それを　　　　　にする", "３．分数、小数、整数のまじったかけ算とわり算"},
                     Field(Of Label())(Main, "Lbl").Take(3).Select(Function(L) L.Text))
        ' Counts are drawn as dots: 3 gives three, 12 gives two groups of five followed by the
        ' number, and 0 gives an empty label.
        Assert.Equal({"●●●", "●●●●● ●●●●● 12", ""}, Field(Of Label())(Main, "LblChallengeCount").Select(Function(L) L.Text))
    End Sub

    <Fact>
    Public Sub StageTitleTurnsBoldUnderThePointerAndReleasesTheBoldFont()
        Dim Main = ShowMain()
        Dim Title = Field(Of Label())(Main, "Lbl")(0)
        Dim Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' OnMouseEnter and OnMouseLeave are protected on Control, so reflection raises them as the
        ' pointer would.
        GetType(Control).GetMethod("OnMouseEnter", Flags).Invoke(Title, {EventArgs.Empty})
        Dim Bold = Title.Font
        Assert.True(Bold.Bold)
        GetType(Control).GetMethod("OnMouseLeave", Flags).Invoke(Title, {EventArgs.Empty})
        Assert.False(Title.Font.Bold)
        ' A disposed font has no handle left to give.
        Assert.ThrowsAny(Of Exception)(Sub() Bold.ToHfont())
    End Sub

    <Fact>
    Public Sub SettingsMenuFlipsSoundAndMarutsuke()
        Dim Main = ShowMain()
        Dim Sound = Main.Sound
        Main.正誤音STSMI.PerformClick()
        ' One click flips the field, the menu check and the saved setting together; the second
        ' click restores the setting for later tests.
        Assert.Equal(Not Sound, Main.Sound)
        Assert.Equal(Not Sound, Main.正誤音STSMI.Checked)
        Assert.Equal(Not Sound, My.Settings.Sound)
        Main.正誤音STSMI.PerformClick()
        Assert.Equal(Sound, My.Settings.Sound)

        Dim Marutsuke = Main.Marutsuke
        Main.丸付けMTSMI.PerformClick()
        Assert.Equal(Not Marutsuke, Main.Marutsuke)
        Assert.Equal(Not Marutsuke, Main.丸付けMTSMI.Checked)
        Assert.Equal(Not Marutsuke, My.Settings.Marutsuke)
        Main.丸付けMTSMI.PerformClick()
        Assert.Equal(Marutsuke, My.Settings.Marutsuke)
    End Sub

    <Fact>
    Public Sub MainFormComesBackWhereItWasClosed()
        Dim Main = ShowMain()
        Main.Location = New Point(130, 70)
        Main.閉じるCTSMI.PerformClick()
        ' Saved as the program saves on exit, and read back as the next start reads it.
        My.Settings.Save()
        My.Settings.Reload()
        Main = ShowMain()
        Assert.Equal(New Point(130, 70), Main.Location)
        ' Reset returns the settings to defaults so the stored location does not carry into other
        ' tests.
        My.Settings.Reset()
    End Sub

    <Fact>
    Public Sub VersionDialogShowsTheAssemblyInfo()
        Dim Main = ShowMain()
        Dim About = My.Forms.AboutBox1
        WhenShown(About, Sub()
                             Assert.Equal(My.Application.Info.Title, About.LblTitle.Text)
                             Assert.Contains(My.Application.Info.Version.ToString, About.LblVersion.Text)
                             ' OK pressed inside the Shown handler closes the modal dialog, and
                             ' the menu click returns only after that, so the disposed check can
                             ' follow directly.
                             About.BtnOK.PerformClick()
                         End Sub)
        Main.バージョン情報ATSMI.PerformClick()
        Assert.True(About.IsDisposed)
    End Sub
End Class
