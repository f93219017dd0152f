''' <summary>
''' The top menu and filter bar, clicked on the shown main window.
''' </summary>
Public Class CommandTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ui.Open also closes any earlier window, but closing here leaves no window open after the
        ' last test.
        Ui.CloseWindow()
    End Sub

    <Fact>
    Public Sub RemoveDeletesOnlyTheSelectedSeries()
        WriteSeries(MakeSerie("701", "Keep"), MakeSerie("702", "Drop"))
        Ui.Open()
        ' Nothing is selected yet, because Open clears selectedSerieId, so this removes nothing.
        ' The rows are ordered by name, so Drop comes before Keep.
        Click(Window.button_removeSerie)
        Assert.Equal({"702", "701"}, ListedIds())
        Click(Find(Find(Window.flp_seriesList, "panel_702"), "lb_airs"))
        Click(Window.button_removeSerie)
        ' Removing a series deletes its whole folder, not only its row.
        Assert.False(Directory.Exists(Path.Combine(SeriesDir, "702")))
        Assert.Equal({"701"}, ListedIds())
        Click(Find(Find(Window.flp_seriesList, "panel_701"), "lb_airs"))
        Click(Window.button_removeSerie)
        ' Removing the last series leaves an empty list and no error.
        Assert.Empty(ListedIds())
    End Sub

    <Fact>
    Public Sub FilterButtonsListAllArchiveAndToSee()
        Dim archived As Serie = MakeSerie("712", "Archived", MakeEp(1, 1, -5, False))
        archived.arquived = "true"
        ' 711 is unarchived with an unseen aired episode, 712 is archived, and 713 has every
        ' episode seen.
        WriteSeries(MakeSerie("711", "Behind", MakeEp(1, 1, -5, False)), archived, MakeSerie("713", "Seen all", MakeEp(1, 1, -5, True)))
        Ui.Open()
        Click(Window.bt_archive)
        Assert.Equal({"712"}, ListedIds())
        Click(Window.bt_toSee)
        Assert.Equal({"711"}, ListedIds())
        Click(Window.bt_allSeries)
        ' The all-series filter still leaves the archived series out.
        Assert.Equal({"711", "713"}, ListedIds())
    End Sub

    <Fact>
    Public Sub TextFilterIgnoresCaseAndStandsOnceInTheBar()
        WriteSeries(MakeSerie("721", "Star Trek"), MakeSerie("722", "star wars"), MakeSerie("723", "Other"))
        Ui.Open()
        ' The filter bar is drawn a second time; the next assert shows that the text box is not
        ' added twice.
        Ui.Run(Sub() drawFiltersPanel())
        Assert.Single(Window.flp_filters.Controls.Find("rtb_filter", False))
        ' The text box belongs to the window's thread, so its text is set through Invoke.
        Window.Invoke(Sub() Find(Window.flp_filters, "rtb_filter").Text = "STAR")
        Click(Window.bt_filter)
        ' "STAR" matches "Star Trek" and "star wars" whatever their case; "Other" is dropped.
        Assert.Equal({"721", "722"}, ListedIds())
    End Sub

    <Fact>
    Public Sub OnTopToggles()
        ' Called with no series, this empties data\series and loads an empty list.
        WriteSeries()
        Ui.Open()
        Click(Window.button_onTop)
        Assert.True(Window.TopMost)
        Click(Window.button_onTop)
        Assert.False(Window.TopMost)
    End Sub

    <Fact>
    Public Sub ExpandTogglesTheRightSideAndKeepsTheChoice()
        WriteSeries()
        KeepingConfig(Sub()
                          Ui.Open()
                          Click(Window.button_expandRightSide)
                          ' Collapsing narrows the window to 574, hides the right side and writes
                          ' "false".
                          Assert.Equal({"574", "False", "false"}, {Window.Width.ToString, Window.flp_rightSide.Visible.ToString, ConfigLine(25)})
                          Ui.Open()
                          Assert.Equal(574, Window.Width)
                          Click(Window.button_expandRightSide)
                          Assert.Equal({"927", "True", "true"}, {Window.Width.ToString, Window.flp_rightSide.Visible.ToString, ConfigLine(25)})
                      End Sub)
    End Sub

    ''' <summary>
    ''' The options dialog preselects the current theme, and its box keeps the see-updated choice.
    ''' </summary>
    <Fact>
    Public Sub OptionsDialogShowsTheThemeAndKeepsTheSeeUpdatedChoice()
        WriteSeries()
        KeepingConfig(Sub()
                          Ui.Open()
                          Dim theme As Object = Nothing
                          ' The check runs on the dialog's thread before ClickClosing accepts with
                          ' OK; the theme is read there because the dialog is gone afterwards.
                          ClickClosing(Window.button_Options, Sub(dialog)
                                                                  Dim options As formOptions = CType(dialog, formOptions)
                                                                  theme = options.cb_theme.SelectedItem
                                                                  options.ckb_seeUpdatedSeries.Checked = False
                                                              End Sub)
                          Assert.Equal("Default", theme)
                          Assert.Equal("false", ConfigLine(26))
                      End Sub)
    End Sub

    <Fact>
    Public Sub AboutFromOptionsShowsTheWholeVersion()
        WriteSeries()
        Ui.Open()
        Dim shown As Label = Nothing
        ' The About dialog is opened from an options window shown beside the main window, not from
        ' a modal options dialog.
        ClickInOptions(Function(options) options.lbl_aboutSO, Sub(dialog) shown = CType(dialog, About).lbl_about)
        Assert.Equal("SO2017v01 4.1.2", shown.Text)
        ' A Right edge within the parent's client width means the whole version text fits without
        ' being clipped.
        Assert.InRange(shown.Right, 0, shown.Parent.ClientSize.Width)
    End Sub

    <Fact>
    Public Sub OverrideLastUpdateSetsEveryLastUpdatedTo1()
        WriteSeries(MakeSerie("731", "Old", MakeEp(1, 1, -5, False)))
        Ui.Open()
        ClickInOptions(Function(options) options.bt_overrideLastUpdate)
        ' Both lastUpdated elements, the series one and its episode's, are set to "1".
        Assert.Equal({"1", "1"}, XmlOf("731").Descendants("lastUpdated").Select(Function(x) x.Value))
        ' The series list in memory is changed as well as the file.
        Assert.Equal("1", getSerie("731").episodes.Single().lastUpdated)
    End Sub
End Class

Public Class ColourTests
    <Fact>
    Public Sub LoadThemeReadsListAndTabButtonColours()
        WriteSeries()
        KeepingConfig(Sub()
                          Dim lines As String() = File.ReadAllLines(ConfigPath)
                          lines(12) = Color.Red.ToArgb.ToString
                          lines(22) = Color.Green.ToArgb.ToString
                          lines(23) = Color.Blue.ToArgb.ToString
                          File.WriteAllLines(ConfigPath, lines)
                          Ui.Open()
                          ' ARGB values are compared because Color equality also compares a
                          ' colour's name, so Color.Red would not equal the same value read back
                          ' from the file.
                          Assert.Equal(Color.Red.ToArgb, Window.flp_seriesList.BackColor.ToArgb)
                          Assert.Equal(Color.Green.ToArgb, Window.rtb_serieDetails.BackColor.ToArgb)
                          Assert.Equal(Color.Blue.ToArgb, tab_button_OnHoverColor.ToArgb)
                          ' The window is closed inside the body, before KeepingConfig puts the
                          ' old config back.
                          Ui.CloseWindow()
                      End Sub)
    End Sub

    ''' <summary>
    ''' The picker's tab button labels write the lines that loadTheme reads them from.
    ''' </summary>
    <Fact>
    Public Sub ColourPickerWritesTheTabButtonLinesLoadThemeReads()
        WriteSeries()
        KeepingConfig(Sub()
                          Ui.Open()
                          Dim picker As formColorPicker = Nothing
                          ' The picker is created and shown on the window's thread, where its
                          ' handlers must run.
                          Ui.Run(Sub()
                                     picker = New formColorPicker()
                                     picker.Show()
                                     picker.lbl_tabbuttonOnHoverColor.ForeColor = Color.Blue
                                 End Sub)
                          Dim normal As String = ConfigLine(23)
                          ' The colour dialog opens on the label's colour and is accepted as it is.
                          ClickClosing(picker.lbl_tabbuttonOnHoverColor)
                          Assert.Equal({normal, Color.Blue.ToArgb.ToString}, {ConfigLine(23), ConfigLine(24)})
                          ' The picker lives on the window's thread, so it is closed through
                          ' Invoke.
                          Window.Invoke(Sub() picker.Close())
                          Ui.CloseWindow()
                      End Sub)
    End Sub
End Class
