''' <summary>
''' The user's own data on the details tabs, changed and opened on the shown main window.
''' </summary>
Public Class DetailsTests
    Implements IDisposable

    ''' <summary>
    ''' The opener runs as another process, so what it was asked to open can only be read back
    ''' through this file.
    ''' </summary>
    Private ReadOnly openerLog As String = Path.Combine(Path.GetTempPath(), "so2017-opener.log")

    Public Sub New()
        ' S01E01 is seen and S01E02 is not; 902 stays listed, so archiving 901 can be seen leaving
        ' the list.
        Dim serie As Serie = MakeSerie("901", "Alpha", MakeEp(1, 1, -30, True), MakeEp(1, 2, -20, False))
        serie.userLink1 = "http://one.example/a"
        WriteSeries(serie, MakeSerie("902", "Beta"))
        ' The stand-in opener on PATH writes here what it was asked to open.
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", openerLog)
        ' The log is deleted so that Opened waits for this test's own write; File.Delete does
        ' nothing if the file is missing.
        File.Delete(openerLog)
        Ui.Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseWindow()
    End Sub

    Private Sub SelectSerie()
        Click(Find(Find(Window.flp_seriesList, "panel_901"), "lb_airs"))
    End Sub

    Private Sub SelectEpisode2()
        OpenSeason("901", "1")
        ' Controls(0) is the episodes bar, so Controls(2) is the second row, S01E02.
        Click(Window.flp_episodesList.Controls(2).Controls(1))
    End Sub

    Private Function Reloaded() As Serie
        ' Loading again from disk shows what the handlers saved, not what they left in memory.
        loadSeriesArray()
        Return getSerie("901")
    End Function

    Private Function Opened() As String
        ' The log is polled every 50 ms, for about five seconds at most, because the opener writes
        ' it asynchronously. If it never appears, the read below throws.
        For i = 1 To 100
            If File.Exists(openerLog) AndAlso File.ReadAllText(openerLog) <> "" Then Exit For
            Thread.Sleep(50)
        Next
        ' Trim drops the line break that the opener may write after the path.
        Return File.ReadAllText(openerLog).Trim()
    End Function

    <Fact>
    Public Sub ArchiveBoxArchivesTheSelectedSeries()
        SelectSerie()
        Click(Window.cb_serieArchived)
        Assert.Equal("true", XmlOf("901").<Series>.<arquived>.Value)
        Assert.Equal("true", Reloaded().arquived)
        ' Archiving drops 901 from the default list at once.
        Assert.Equal({"902"}, ListedIds())
    End Sub

    <Fact>
    Public Sub CommentsAreSavedWhenTheirBoxIsLeft()
        SelectSerie()
        Window.Invoke(Sub() Window.rtb_serieComments.Text = "great show")
        Raise(Window.rtb_serieComments, "OnLeave")
        SelectEpisode2()
        Window.Invoke(Sub() Window.rtb_episodeComments.Text = "twist")
        Raise(Window.rtb_episodeComments, "OnLeave")
        Assert.Equal("great show", Reloaded().comments)
        ' Only the selected episode gets the comment; S01E01's stays empty.
        Assert.Equal({"", "twist"}, XmlOf("901").<Episode>.Select(Function(x) x.<comments>.Value))
    End Sub

    <Fact>
    Public Sub EditLinkAsksFromTheCurrentLinkSavesAndShowsIt()
        SelectSerie()
        Dim offered As String = Nothing
        ClickClosing(Window.bt_editLink1, Sub(dialog)
                                              ' The link prompt has exactly one text box; Single
                                              ' throws if it has more or none.
                                              Dim box As TextBox = dialog.Controls.OfType(Of TextBox).Single()
                                              offered = box.Text
                                              box.Text = "http://one.example/b"
                                          End Sub)
        Assert.Equal("http://one.example/a", offered)
        Assert.Equal("http://one.example/b", Reloaded().userLink1)
        ' The link button shows the new link after the "Link1:" prefix.
        Assert.Equal("Link1:http://one.example/b", Window.bt_link1.Text)
    End Sub

    <Fact>
    Public Sub LinkIsOpened()
        SelectSerie()
        Click(Window.bt_link1)
        Assert.Equal("http://one.example/a", Opened())
    End Sub

    <Fact>
    Public Sub SeriesPathIsChosenSavedAndOpened()
        SelectSerie()
        ' GetTempPath ends with a separator, which is trimmed so the saved path compares as the
        ' folder itself.
        Dim folder As String = Path.GetTempPath().TrimEnd("/"c)
        ' The modal form found here is the folder browser's form. Its private "owner" field holds
        ' the FolderBrowserDialog, whose SelectedPath is set before OK.
        ClickClosing(Window.bt_editSeriePath, Sub(dialog) CType(dialog.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), FolderBrowserDialog).SelectedPath = folder)
        Assert.Equal(folder, Reloaded().seriesPath)
        Click(Window.bt_openSeriePath)
        Assert.Equal(folder, Opened())
    End Sub

    <Fact>
    Public Sub EpisodePathIsChosenSavedAndOpened()
        Dim episodeFile As String = Path.Combine(Path.GetTempPath(), "so2017-episode.mkv")
        ' The file is created empty so that the open-file dialog accepts its name.
        File.WriteAllText(episodeFile, "")
        SelectEpisode2()
        ClickClosing(Window.bt_editEpisodePath, Sub(dialog)
                                                    dialog.Controls.OfType(Of ComboBox).Single(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = episodeFile
                                                    ' Pressing the dialog's own Open button closes it,
                                                    ' so ClickClosing skips setting OK.
                                                    dialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "Open").PerformClick()
                                                End Sub)
        Assert.Equal(episodeFile, getEpisode("901", "1", "2").filePath)
        ' Only S01E02 gets the path; S01E01's stays empty.
        Assert.Equal({"", episodeFile}, XmlOf("901").<Episode>.Select(Function(x) x.<filePath>.Value))
        Click(Window.bt_openEpisodePath)
        Assert.Equal(episodeFile, Opened())
    End Sub

    <Fact>
    Public Sub ImdbLabelsOpenTheirPages()
        SelectSerie()
        Click(Window.bt_serieImdb)
        Assert.Equal("http://www.imdb.com/title/tt901", Opened())
        ' The log is cleared between the two opens so that the second wait reads only the
        ' episode's link.
        File.Delete(openerLog)
        SelectEpisode2()
        Click(Window.bt_episodeImdb)
        ' An episode's imdbId is "tt" plus its number, so S01E02 opens tt2.
        Assert.Equal("http://www.imdb.com/title/tt2", Opened())
    End Sub

    ''' <summary>
    ''' Open cleared selectedSerieId, so every handler here runs with no series or episode selected.
    ''' </summary>
    <Fact>
    Public Sub NothingSelectedChangesNoFile()
        Dim before As String = XmlOf("901").ToString
        Click(Window.cb_serieArchived)
        Raise(Window.rtb_serieComments, "OnLeave")
        Raise(Window.rtb_episodeComments, "OnLeave")
        ' Plain Click is used here, so a modal dialog shown by any of these buttons would leave
        ' the test waiting.
        Click(Window.bt_editLink1)
        Click(Window.bt_editSeriePath)
        Click(Window.bt_editEpisodePath)
        Assert.Equal(before, XmlOf("901").ToString)
    End Sub
End Class
