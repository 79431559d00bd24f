Imports System.Text.RegularExpressions

''' <summary>
''' Drives frmMain through Gui: clicks at fixed client points, key presses and menu items. Results
''' are checked through menu checks, private fields read by reflection, and the files the form
''' leaves in the working folder.
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' These are client coordinates of the three buttons, all on the row y = 90; the tests depend
    ''' on the form placing its buttons at these points.
    ''' </summary>
    Private Const StartX = 30, StopX = 100, ResetX = 170, ButtonY = 90

    <Fact>
    Public Sub ClockModeIsChosenAndKeptAcrossRestarts()
        NewFolder()
        Dim f = Open()
        ' Checking one display item unchecks the other, as the next asserts show in both
        ' directions.
        f.STWMenuTimeDisp24h.PerformClick()
        Assert.True(f.STWMenuTimeDisp24h.Checked)
        Assert.False(f.STWMenuTimeDisp12h.Checked)
        f.STWMenuTimeDisp12h.PerformClick()
        Assert.True(f.STWMenuTimeDisp12h.Checked)
        Assert.False(f.STWMenuTimeDisp24h.Checked)
        f.STWMenuTimeDisp24h.PerformClick()
        f.Close()
        ' Opening twice checks that the mode read at start is written again on the next Close, not
        ' only saved once.
        For restart = 1 To 2
            f = Open()
            Assert.True(f.STWMenuTimeDisp24h.Checked)
            f.Close()
            Assert.Equal(Settings.TSWMode.Watch24hMode, Saved().Mode)
        Next
    End Sub

    <Fact>
    Public Sub StopwatchStartsPausesResetsAndReturnsToTheClock()
        ' Starting in 24h mode lets the return to the clock be told apart from the 12h default.
        NewFolder(mode:=Settings.TSWMode.Watch24hMode)
        Dim f = Open()
        Dim watch = DirectCast(Field(f, "stopWatch"), Stopwatch)
        Click(f, StartX, ButtonY)
        Assert.True(watch.IsRunning)
        ' Starting the watch leaves clock mode, so the 24h check is cleared.
        Assert.False(f.STWMenuTimeDisp24h.Checked)
        ' Played counts played.raw files, one per sound, so 1 means Start played exactly one
        ' sound.
        Assert.True(WaitFor(Function() Played() = 1, 2000))
        Pump(100)
        Click(f, StopX, ButtonY)
        Dim kept = watch.ElapsedMilliseconds
        Assert.False(watch.IsRunning)
        ' The pause must hold at least the 100 ms pumped; the upper bound allows for slow message
        ' pumping.
        Assert.InRange(kept, 100, 5000)
        Pump(100)
        Assert.Equal(kept, watch.ElapsedMilliseconds)
        Click(f, ResetX, ButtonY)
        ' The first Reset zeroes the watch but stays in stopwatch mode; by now Stop and Reset have
        ' added two sounds, for 3 in all.
        Assert.Equal(0, watch.ElapsedMilliseconds)
        Assert.False(f.STWMenuTimeDisp24h.Checked)
        Assert.True(WaitFor(Function() Played() = 3, 2000))
        ' A Reset on a watch that is already zeroed goes back to the clock, and the 24h check
        ' comes back.
        Click(f, ResetX, ButtonY)
        Assert.True(f.STWMenuTimeDisp24h.Checked)
        f.Close()
    End Sub

    <Fact>
    Public Sub SplitFreezesTheShownTimeWhileTheWatchRuns()
        NewFolder()
        Dim f = Open()
        Dim watch = DirectCast(Field(f, "stopWatch"), Stopwatch)
        Click(f, StartX, ButtonY)
        Pump(100)
        ' A second Start while running takes a split: bmpTimerSplit must stay the same object
        ' across the redraws that follow.
        Click(f, StartX, ButtonY)
        Dim frozen = Field(f, "bmpTimerSplit")
        Pump(200)
        Assert.Same(frozen, Field(f, "bmpTimerSplit"))
        Assert.True(watch.IsRunning)
        ' A third Start ends the split, so later redraws replace the bitmap while the watch keeps
        ' running.
        Click(f, StartX, ButtonY)
        Pump(200)
        Assert.NotSame(frozen, Field(f, "bmpTimerSplit"))
        ' The frozen bitmap is released once it is replaced.
        Assert.Throws(Of ArgumentException)(Function() DirectCast(frozen, Bitmap).Width)
        Assert.True(watch.IsRunning)
        ' There is one sound for each of the three Start clicks.
        Assert.True(WaitFor(Function() Played() = 3, 2000))
        f.Close()
    End Sub

    <Fact>
    Public Sub AlarmIsEnteredUnderItsRulesAndRingsOnce()
        NewFolder()
        Dim f = Open()
        ' Refused keys (3 first, 4 after a 2, 6 third) leave the cursor: 2, 3 and 5 are taken.
        f.STWMenuAlarm.PerformClick()
        ' While an alarm is being entered the clock display items are unchecked.
        Assert.False(f.STWMenuTimeDisp12h.Checked)
        ' Escape ends the entry without turning the alarm on and restores the 12h check.
        Press(f, Keys.D3, Keys.D2, Keys.D4, Keys.D3, Keys.D6, Keys.D5, Keys.Escape)
        Assert.False(f.STWMenuAlarm.Checked)
        Assert.True(f.STWMenuTimeDisp12h.Checked)
        f.STWMenuAlarm.PerformClick()
        Press(f, Keys.NumPad1, Keys.Enter)
        Assert.True(f.STWMenuAlarm.Checked)
        Assert.True(f.STWMenuTimeDisp12h.Checked)
        f.Close()
        ' Worked out: the first entry left 2, 3, 5 in the first three places, the second typed 1
        ' over the first, and the fourth keeps the 0 from NewFolder. Digits therefore persist
        ' across entries, Escape keeps them, and Enter accepts a partial entry.
        Assert.Equal({1, 3, 5, 0}, Saved().AlarmTime)

        f = Open()
        ' Near the end of a minute the test first waits into the next one, so the minute computed
        ' below is still ahead when entry finishes.
        If Date.Now.Second > 55 Then Pump(6000)
        Dim ring = Date.Now.AddMinutes(1)
        f.STWMenuAlarm.PerformClick()
        ' Digit keys are consecutive, so Keys.D0 + n is digit n; a ring at 09:47 presses 0, 9, 4,
        ' 7. The fourth digit ends entry and turns the alarm on without Enter.
        Press(f, Keys.D0 + ring.Hour \ 10, Keys.D0 + ring.Hour Mod 10, Keys.D0 + ring.Minute \ 10, Keys.D0 + ring.Minute Mod 10)
        Assert.True(f.STWMenuAlarm.Checked)
        Assert.True(f.STWMenuTimeDisp12h.Checked)
        ' Ringing brings the count to 3 within about a minute and clears the alarm check.
        Assert.True(WaitFor(Function() Played() = 3, 70000))
        Assert.False(f.STWMenuAlarm.Checked)
        Pump(1000)
        ' A second later there is still no new sound, so the alarm rang only once.
        Assert.Equal(3, Played())
        f.Close()
    End Sub

    <Fact>
    Public Sub LogRecordsStopwatchActionsOnlyWhenOn()
        NewFolder()
        Dim f = Open()
        Click(f, StartX, ButtonY)
        Click(f, ResetX, ButtonY)
        Assert.False(File.Exists("STWLog.txt"))
        ' WithDialog returns the message box text; the earlier Start and Reset wrote no log.
        Assert.Equal("Enabled Stopwatch logging", WithDialog(Sub() f.STWMenuLog.PerformClick()))
        Assert.True(f.STWMenuLog.Checked)
        ' These clicks are Start, Split, Pause and Reset, giving the four expected lines.
        For Each x In {StartX, StartX, StopX, ResetX}
            Click(f, x, ButtonY)
            Pump(50)
        Next
        Assert.Equal("Disabled Stopwatch logging", WithDialog(Sub() f.STWMenuLog.PerformClick()))
        Assert.False(f.STWMenuLog.Checked)
        ' A click after logging is turned off adds no line.
        Click(f, StartX, ButtonY)
        Dim lines = File.ReadAllLines("STWLog.txt")
        Assert.Equal({"Start", "Split", "Pause", "Reset"}, lines.Select(Function(l) l.Split(","c)(0)))
        For Each line In lines
            ' Each line holds the action, a date-time stamp, the elapsed time as hh:mm:ss.ff, and
            ' an integer.
            Dim m = Regex.Match(line, "^\w+,\d{4}/\d\d/\d\d \d\d:\d\d:\d\d,(\d\d):(\d\d):(\d\d)\.(\d\d),(\d+)$")
            Assert.True(m.Success, line)
            Dim hundredths = ((CInt(m.Groups(1).Value) * 60 + CInt(m.Groups(2).Value)) * 60 + CInt(m.Groups(3).Value)) * 100 + CInt(m.Groups(4).Value)
            ' The elapsed hundredths must equal the last field divided by 10 and rounded, so that
            ' field is in milliseconds; for example 00:00:01.23 is 123, and 1234 ms gives 123.4,
            ' which rounds to 123.
            Assert.Equal(CInt(CLng(m.Groups(5).Value) / 10), hundredths)
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub LanguageItemsSetTheTextsAndTheChoiceIsSaved()
        ' No item offers this language name, yet the form starts and its Exit item has a text.
        NewFolder("Klingon")
        Dim f = Open()
        Assert.Equal("終了", f.STWMenuEnd.Text)
        Dim items = {f.STWMenuEnglish, f.STWMenuIndonesian, f.STWMenuJapanese, f.STWMenuChinese}
        Dim texts = {New Language().getEnglish(), New Language().getIndonesian(), New Language().getJapanese(), New Language().getChinese()}
        For i = 0 To 3
            items(i).PerformClick()
            Assert.Equal(texts(i).strSTWMenuEnd, f.STWMenuEnd.Text)
            Assert.Equal(texts(i).strSTWMenuTimeDisp24h, f.STWMenuTimeDisp24h.Text)
            Assert.Equal(texts(i).strSTWMenuLogToolTip, f.STWMenuLog.ToolTipText)
            Mouse(f, "OnMouseMove", StartX, ButtonY)
            Assert.Equal(texts(i).strStartToolTip, f.tip.GetToolTip(f))
            ' Moving the pointer away from the button between passes makes the next hover set the
            ' tooltip again.
            Mouse(f, "OnMouseMove", 120, 50)
        Next
        f.Close()
        ' Only the last item clicked is saved on Close.
        Assert.Equal("Chinese(Traditional)", Saved().Lang)
    End Sub

    <Fact>
    Public Sub TopmostFollowsItsCheckAndDragsStayOnScreen()
        NewFolder()
        Dim f = Open()
        f.STWMenuTopmost.PerformClick()
        Assert.True(f.STWMenuTopmost.Checked AndAlso f.TopMost)
        f.STWMenuTopmost.PerformClick()
        Assert.False(f.STWMenuTopmost.Checked OrElse f.TopMost)

        Dim start = f.Location
        Mouse(f, "OnMouseMove", 50, 50)
        Mouse(f, "OnMouseDown", 50, 50)
        ' The press at (50,50) followed by a move to (60,55) shifts the window by the same (10,5).
        Mouse(f, "OnMouseMove", 60, 55)
        Assert.Equal(New Point(start.X + 10, start.Y + 5), f.Location)
        Mouse(f, "OnMouseMove", 5000, 5000)
        Mouse(f, "OnMouseUp", 5000, 5000)
        Dim area = Screen.GetWorkingArea(f)
        ' A drop far past the bottom right is held so the window reaches at most 30 pixels beyond
        ' the working area's width and height.
        Assert.Equal(New Point(area.Width - f.Width + 30, area.Height - f.Height + 30), f.Location)
        Mouse(f, "OnMouseDown", 50, 50)
        Mouse(f, "OnMouseMove", -5000, -5000)
        Mouse(f, "OnMouseUp", -5000, -5000)
        ' A drop past the top left is held at (0,0), with no overhang on that side.
        Assert.Equal(New Point(0, 0), f.Location)

        ' With STWMenuKotei checked, the same drag leaves the window where it is.
        f.STWMenuKotei.PerformClick()
        Mouse(f, "OnMouseDown", 50, 50)
        Mouse(f, "OnMouseMove", 90, 90)
        Mouse(f, "OnMouseUp", 90, 90)
        Assert.Equal(New Point(0, 0), f.Location)
        f.Close()
    End Sub

    <Fact>
    Public Sub WindowButtonsAndExitItem()
        NewFolder()
        Dim f = Open()
        ' Setting.xml is deleted first, so finding it afterwards shows that closing through
        ' (220,5) wrote it.
        File.Delete("Setting.xml")
        Click(f, 220, 5)
        Assert.True(f.IsDisposed)
        Assert.Equal("English", Saved().Lang)

        f = Open()
        ' The point (190,5) is the minimize button; the pump lets the state change take effect.
        Click(f, 190, 5)
        Pump(1000)
        Assert.Equal(FormWindowState.Minimized, f.WindowState)
        f.Close()

        f = Open()
        File.Delete("Setting.xml")
        ' The Exit item also saves the settings on the way out.
        f.STWMenuEnd.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal("English", Saved().Lang)
    End Sub

    <Fact>
    Public Sub ButtonsShowTheirTooltips()
        NewFolder("Indonesian")
        Dim f = Open()
        Dim lang = New Language().getIndonesian()
        ' Each spot pairs a client point with its expected Indonesian tooltip; (15,72) is the
        ' clock-adjust spot used in TimeAdjustTests.
        Dim spots = {
            (StartX, ButtonY, lang.strStartToolTip), (StopX, ButtonY, lang.strStopToolTip), (ResetX, ButtonY, lang.strResetToolTip),
            (220, 5, lang.strCloseToolTip), (190, 5, lang.strMinimumToolTip), (15, 72, lang.strAdjustToolTip)}
        For Each spot In spots
            Mouse(f, "OnMouseMove", spot.Item1, spot.Item2)
            Assert.Equal(spot.Item3, f.tip.GetToolTip(f))
            Mouse(f, "OnMouseMove", 120, 50)
            ' Away from every spot the tooltip is cleared, not left from the last hover.
            Assert.Equal("", f.tip.GetToolTip(f))
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub AboutClosesWhenReleasedOverOk()
        NewFolder()
        Dim f = Open()
        Dim stayed As Boolean
        Dim about As Form = Nothing
        WithDialog(Sub() f.STWMenuAbout.PerformClick(),
                   Sub(d)
                       about = d
                       ' Each release is preceded by a move so the window sees the pointer there;
                       ' a release at (20,20) must leave it open.
                       Mouse(d, "OnMouseMove", 20, 20)
                       Mouse(d, "OnMouseUp", 20, 20)
                       stayed = d.Visible
                       Mouse(d, "OnMouseMove", 150, 170)
                       Mouse(d, "OnMouseUp", 150, 170)
                   End Sub)
        ' The window WithDialog caught as modal is the About form, and the release at (150,170)
        ' hid it.
        Assert.IsType(Of frmAbout)(about)
        Assert.True(stayed)
        Assert.False(about.Visible)
        f.Close()
    End Sub
End Class
