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
