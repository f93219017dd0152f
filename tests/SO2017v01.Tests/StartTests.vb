Public Class StartTests
    <Fact>
    Public Sub MainWindowListsTheSeriesFoundInDataSeries()
        WriteSeries(MakeSerie("202", "Zeta", MakeEp(1, 1, -10, False)), MakeSerie("201", "Alpha", MakeEp(1, 1, -10, True)))
        Ui.Open()
        Assert.Equal({"201", "202"}, ListedIds())
        Assert.False(Window.panel_wait.Visible)
        Assert.True(Window.flp_showHide.Visible)
        Ui.CloseWindow()
    End Sub

    ''' <summary>
    ''' A banner file cut short stops the drawing at its series: the rows drawn so far are shown and
    ''' the error is told.
    ''' </summary>
    <Fact>
    Public Sub ListThatCannotBeDrawnWhollySaysSo()
        Dim broken As Serie = MakeSerie("204", "Beta")
        broken.banner = "graphical/204.jpg"
        WriteSeries(MakeSerie("203", "Alpha"), broken)
        Directory.CreateDirectory(Path.Combine(SeriesDir, "204", "graphical"))
        File.WriteAllText(Path.Combine(SeriesDir, "204", "graphical", "204.jpg"), "cut short")
        Assert.Single(Messages(Sub() Ui.Open()))
        Assert.Equal({"203"}, ListedIds())
        Ui.CloseWindow()
    End Sub

    ''' <summary>
    ''' A theme folder without its icons: the series are listed, and the top menu buttons keep no icon.
    ''' </summary>
    <Fact>
    Public Sub ThemeWithoutIconsLeavesTheButtonsWithoutIcons()
        WriteSeries(MakeSerie("205", "Alpha"))
        KeepingConfig(Sub()
                          Dim lines As String() = File.ReadAllLines(ConfigPath)
                          lines(6) = "Missing"
                          File.WriteAllLines(ConfigPath, lines)
                          Ui.Open()
                          Assert.Equal({"205"}, ListedIds())
                          Assert.All({Window.button_addSerie, Window.button_removeSerie, Window.bt_updateDb, Window.button_Options, Window.button_onTop, Window.button_expandRightSide}, Sub(b) Assert.Null(b.Iconimage))
                          Ui.CloseWindow()
                      End Sub)
    End Sub
End Class

Public Class ConfigTests
    <Fact>
    Public Sub CheckConfigFileWantsAll26Lines()
        Assert.True(checkConfigFile())
        KeepingConfig(Sub()
                          File.WriteAllLines(ConfigPath, File.ReadAllLines(ConfigPath).Take(25))
                          Assert.False(checkConfigFile())
                      End Sub)
    End Sub
End Class
