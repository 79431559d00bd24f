Imports TinyStopWatch.SolmeTix.Net

Public Class TimeAdjustTests
    <Fact>
    Public Sub AdjustClickAsksTheServerAndShowsWhyTheClockStays()
        NewFolder()
        Dim f = Open()
        ' Mono's runtime refuses to set the clock, and Synchronize shows its own message.
        Dim text = WithDialog(Sub() Click(f, 15, 72))
        Assert.StartsWith("日時を変更できませんでした。", text)
        Assert.True(f.STWMenuTimeDisp12h.Checked)
        f.Close()
    End Sub

    <Fact>
    Public Sub LocalServerGivesTheTimeAlsoLateBound()
        Assert.InRange(getNTP.DoSocketNTPTime("localhost"), Date.Now.AddSeconds(-3), Date.Now.AddSeconds(3))
        Dim obj As Object = New getNTP
        Dim late As Date = obj.DoSocketNTPTime("localhost")
        Assert.InRange(late, Date.Now.AddSeconds(-3), Date.Now.AddSeconds(3))
    End Sub

    <Fact>
    Public Sub UnknownServerThrows()
        Assert.ThrowsAny(Of Net.Sockets.SocketException)(Function() getNTP.DoSocketNTPTime("no-such-host.invalid"))
    End Sub
End Class
