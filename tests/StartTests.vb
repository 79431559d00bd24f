Public Class StartTests
    <Fact>
    Public Sub StartReadsTheSettingsAndDrawsTheClock()
        NewFolder("English", Settings.TSWMode.Watch12hMode, {1, 2, 3, 4})
        Dim f = Open()
        Assert.Equal("Exit", f.STWMenuEnd.Text)
        Assert.Equal("Alarm", f.STWMenuAlarm.Text)
        Assert.True(f.STWMenuTimeDisp12h.Checked)
        ' The clock timer redraws the 12h clock every 200 ms; a draw that throws fails here.
        Pump(500)
        f.STWMenuEnd.PerformClick()
        Assert.Equal({1, 2, 3, 4}, Saved().AlarmTime)
    End Sub
End Class
