Imports BELRAREX

Public Class StartTests

    <Fact>
    Public Sub StartShowsTheDefaultSiteAndConfig()
        MainWindow.Started()
        ' At start the window must show the site template's row 14 value, "Off Grid" and
        ' "Disconnected", in the order ShownAtStart lists them.
        Assert.Equal({DefaultSettingsTemplate.DefaultSiteFileTemplate(14, 1), "Off Grid", "Disconnected"}, MainWindow.ShownAtStart)
    End Sub

    <Fact>
    Public Sub PathHelpersTakeEitherSeparator()
        ' The last name is removed without leaving a trailing separator, and fnLastNameOfPath
        ' splits on both "\" and "/".
        Assert.Equal("/home/site", fnRemoveLastNameFromPath("/home/site/Site.SPLS"))
        Assert.Equal("Site.SPLS", fnLastNameOfPath("C:\sites\Site.SPLS"))
        Assert.Equal("Site.SPLS", fnLastNameOfPath("/home/site/Site.SPLS"))
    End Sub

    <Fact>
    Public Sub CrcTableGivesTheFramesTheProgramWritesOut()
        ' Started runs first, so the program's start-up has happened before CalculateCRC is
        ' called.
        MainWindow.Started()
        ' The first two frames differ only in their third byte and must give different two-byte
        ' results.
        Assert.Equal(New Byte() {&HEB, &H72}, CalculateCRC(New Byte() {&H51, 0, 2, &HA0, 0, 0}))
        Assert.Equal(New Byte() {&H9D, &H4B}, CalculateCRC(New Byte() {&H51, 0, 0, &HA0, 0, 0}))
        Assert.Equal(New Byte() {&HC4, &H18}, CalculateCRC(New Byte() {&H55, &HB0}))
    End Sub

End Class
