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
        Dim cfg As String = Path.Combine(DataDir, "SO2017.cfg")
        Dim good As String() = File.ReadAllLines(cfg)
        Assert.True(checkConfigFile())
        Try
            File.WriteAllLines(cfg, good.Take(25))
            Assert.False(checkConfigFile())
        Finally
            File.WriteAllLines(cfg, good)
        End Try
    End Sub
End Class
