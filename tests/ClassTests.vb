Imports TinyStopWatch.SolmeTix.Net

''' <summary>
''' Each test starts in a fresh working folder from NewFolder when it touches files; the feed tests
''' read the fixed data/feed.xml instead.
''' </summary>
Public Class ClassTests
    ''' <summary>
    ''' The path is built from the test binary's folder because NewFolder changes the current
    ''' directory, so a relative path would miss the feed.
    ''' </summary>
    Private Shared ReadOnly Feed As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "feed.xml")

    <Fact>
    Public Sub SettingsAreWrittenAndReadBackWhole()
        NewFolder()
        ' Every field gets a value, and the mode differs from the Watch12hMode default, so a field
        ' dropped on writing or reading fails its own assert.
        Dim written As New Settings With {.Lang = "Indonesian", .Position = New Point(12, 34), .NtpUrl = "ntp.example", .AlarmTime = {2, 3, 5, 9}, .Mode = Settings.TSWMode.Watch24hMode}
        written.SettingWrite()
        Dim read = Saved()
        Assert.Equal(written.Lang, read.Lang)
        Assert.Equal(written.Position, read.Position)
        Assert.Equal(written.NtpUrl, read.NtpUrl)
        Assert.Equal(written.AlarmTime, read.AlarmTime)
        Assert.Equal(written.Mode, read.Mode)
    End Sub

    <Fact>
    Public Sub MissingOrBrokenSettingsGiveTheDefaults()
        NewFolder()
        ' Nothing means no file at all; the second text breaks off inside an element, so it is
        ' malformed XML.
        For Each content In {Nothing, "<Settings><Lang>English</Lang><Mode>Nap"}
            File.Delete("Setting.xml")
            If content IsNot Nothing Then File.WriteAllText("Setting.xml", content)
            Dim read = Saved()
            ' Both cases must give the same values as a new Settings: null strings and array,
            ' Point.Empty and Watch12hMode.
            Assert.Null(read.Lang)
            Assert.Null(read.NtpUrl)
            Assert.Null(read.AlarmTime)
            Assert.Equal(Point.Empty, read.Position)
            Assert.Equal(Settings.TSWMode.Watch12hMode, read.Mode)
        Next
    End Sub

    Private Shared Function Texts(lang As Language) As String()
        ' Both sides of a comparison list the fields in the same reflection order, so two results
        ' can be compared element by element.
        Return GetType(Language).GetFields().Select(Function(fi) CStr(fi.GetValue(lang))).ToArray()
    End Function

    <Fact>
    Public Sub EachLanguageFillsEveryTextAndSurvivesAFile()
        NewFolder()
        Dim maker As New Language
        For Each lang In {maker.getJapanese(), maker.getEnglish(), maker.getIndonesian(), maker.getChinese()}
            Assert.All(Texts(lang), Sub(t) Assert.False(String.IsNullOrEmpty(t)))
            lang.SettingWrite("lang.xml")
            ' XML reads a line break back as vbLf, whatever the text held.
            Assert.Equal(Texts(lang).Select(Function(t) t.Replace(vbCrLf, vbLf)), Texts(maker.SettingRead("lang.xml")))
        Next
    End Sub

    <Fact>
    Public Sub MissingOrMalformedLanguageFileGivesAnEmptyLanguage()
        NewFolder()
        File.WriteAllText("broken.xml", "<Language><strStopToolTip>Stop")
        For Each name In {"missing.xml", "broken.xml"}
            ' A missing file and a malformed file both give a Language whose fields are all
            ' Nothing, with no exception.
            Assert.All(Texts(New Language().SettingRead(name)), Sub(t) Assert.Null(t))
        Next
    End Sub

    <Fact>
    Public Sub FeedItemsAreReadByColumnName()
        Dim items = New ReadRSS().ReadItems(Feed)
        ' Items come back in feed order, duplicates included, each a Hashtable keyed by element
        ' name.
        Assert.Equal({"TinyClock", "TinyStopWatch", "TinyStopWatch", "TinyAlarm"}, items.Cast(Of Hashtable).Select(Function(h) CStr(h("title"))).ToArray())
        Assert.Equal("http://localhost/clock", items(0)("link"))
        ' A feed file that does not exist gives an empty list.
        Assert.Empty(New ReadRSS().ReadItems(Path.Combine(Path.GetTempPath(), "no-such-feed.xml")))
    End Sub

    <Fact>
    Public Sub ProjectVersionComesFromTheFirstMatchingItem()
        Dim rss As New ReadRSS
        ' Two items are titled TinyStopWatch; the version returned is the first one's.
        Assert.Equal("2.1.0", rss.getProjectVersion(Feed, "TinyStopWatch"))
        Assert.Equal("", rss.getProjectVersion(Feed, "TinyTimer"))
        ' TinyAlarm is one of the feed's titles, yet it also gives an empty string, so a matching
        ' title alone yields no version.
        Assert.Equal("", rss.getProjectVersion(Feed, "TinyAlarm"))
    End Sub
End Class
