Imports System.Globalization

Public Class TimeAdjustTests
    <Fact>
    Public Sub AdjustClickSetsTheClockFromTheServerAndChimes()
        NewFolder()
        Dim f = Open()
        ' Clicking (15,72) asks the server in NtpUrl; Nothing means no message box was shown.
        Assert.Null(WithDialog(Sub() Click(f, 15, 72)))
        Dim lines = File.ReadAllLines("clock.txt")
        Assert.Equal(2, lines.Length)
        Assert.Equal("Today " & Date.Now.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), lines(0))
        Dim time = Date.ParseExact(lines(1), "'TimeOfDay 'HH:mm:ss", CultureInfo.InvariantCulture)
        Assert.InRange(time, Date.Now.AddSeconds(-5), Date.Now.AddSeconds(5))
        Assert.True(WaitFor(Function() Played() = 1, 2000))
        ' Adjusting the clock leaves intMode in Watch12hMode.
        Assert.Equal(Settings.TSWMode.Watch12hMode, Field(f, "intMode"))
        f.Close()
        ' A server named by an IPv6 address is asked over IPv6.
        Dim sett = Saved()
        ' An IPv6 literal must also work: a second adjust appends two more lines.
        sett.NtpUrl = "::1"
        sett.SettingWrite()
        f = Open()
        Assert.Null(WithDialog(Sub() Click(f, 15, 72)))
        Assert.Equal(4, File.ReadAllLines("clock.txt").Length)
        f.Close()
    End Sub

    <Fact>
    Public Sub AdjustClickWithAnUnknownServerShowsWhyAndLeavesTheClock()
        NewFolder()
        Dim sett = Saved()
        sett.NtpUrl = "no-such-host.invalid"
        sett.SettingWrite()
        Dim f = Open()
        ' An unresolvable host brings up a message box starting with this text, with no clock
        ' lines and no sound.
        Assert.StartsWith("日時を変更できませんでした。", WithDialog(Sub() Click(f, 15, 72)))
        Assert.False(File.Exists("clock.txt"))
        Assert.Equal(0, Played())
        f.Close()
    End Sub
End Class
