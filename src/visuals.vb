' Loads a theme and language from the configuration file and uses them to style and fill the main
' form. `loadTheme` must run first, because it sets the paths and the module-level colours that
' every other drawing routine reads. `drawTopMenu` and `drawFiltersPanel` colour the fixed buttons
' and load their icons from the theme folder. Two BackgroundWorkers build the series rows and the
' episode rows into `tempSeriesPanels` and `tempEpisodesPanels`, and their completion handlers
' move those rows into the form. The click handlers store their choice in `selectedSerieId`,
' `selectedSeason` and `selectedEpisode` and fill the detail tabs. The routines that change an
' episode's viewed state write the series, reload the data and start a worker again to redraw.
Imports System.ComponentModel
Imports System.IO
Imports Bunifu

Module visuals
    ''' <summary>
    ''' Holds "all", "archive" or "toSee" and decides which series the series-list worker keeps.
    ''' `loadTheme` resets it to "all".
    ''' </summary>
    Public Property filterType As String
    ''' <summary>
    ''' A piece of text matched, ignoring case, inside each series name. `loadTheme` resets it to an
    ''' empty string, which every name contains.
    ''' </summary>
    Public Property filterText As String
    Public Property theme As String
    ''' <summary>
    ''' `loadTheme` clears this flag, and any icon that fails to load sets it. Nothing between those
    ''' points clears it, so it records whether any icon has failed since the theme was last loaded.
    ''' </summary>
    Public Property themeError As Boolean
    Public Property fileConfig As String
    Public Property langPath As String
    Public Property themePath As String
    ''' <summary>
    ''' The raw configuration value. Only the exact lower-case string "true" opens the right-hand
    ''' side panel; "True" or any other text keeps it closed.
    ''' </summary>
    Public Property expanded As String
    ''' <summary>
    ''' Every colour below is read from the configuration file as a signed integer and passed to
    ''' `Color.FromArgb`, so the alpha byte is part of the stored number. For example, "-16777216"
    ''' (hex FF000000) gives opaque black, while "255" has alpha 0 and gives a fully transparent
    ''' blue.
    ''' </summary>
    Public Property leftSideNormalColor As Color
    Public Property lefttopMenuNormalColor As Color
    Public Property lefttopMenuActiveColor As Color
    Public Property lefttopMenuOnHoverColor As Color
    Public Property lefttopMenuOnHoverTextColor As Color
    Public Property lefttopMenuTextColor As Color
    Public Property flpFiltersNormalColor As Color
    Public Property flpFiltersActiveColor As Color
    Public Property flpFiltersOnHoverColor As Color
    Public Property flpFiltersOnHoverTextColor As Color
    Public Property flpFiltersTextColor As Color
    Public Property flpListNormalColor As Color
    Public Property panel_serieNormalColor As Color
    Public Property panel_serieLabelNormalColor As Color
    Public Property panel_serieLabelTodayNormalColor As Color
    Public Property panel_serieLabelEndedNormalColor As Color
    Public Property panel_serieBtNormalColor As Color
    Public Property panel_serieBtActiveColor As Color
    Public Property panel_serieBtOnHoverColor As Color
    Public Property panel_serieBtOnHoverTextColor As Color
    Public Property tab_rightSideBackColor As Color
    Public Property tab_button_textColor As Color
    Public Property tab_button_NormalColor As Color
    Public Property tab_button_OnHoverColor As Color

    ''' <summary>
    ''' Sets up the theme state that the other drawing routines depend on. It resolves the
    ''' configuration, language and theme paths, sets the form width, resets the filter, and then
    ''' reads every colour index. `CInt` throws on any colour entry that is not an integer, and that
    ''' stops the routine at that point, leaving the later colours unset.
    ''' </summary>
    Sub loadTheme()
        ' The configuration path is written out here because `fileConfig` is only assigned on the
        ' next line, and on the first call it is still empty.
        theme = fileCommand.readLineTextFile(Application.StartupPath & "\data\SO2017.cfg", 7)
        themeError = False
        fileConfig = Application.StartupPath & "\data\SO2017.cfg"
        ' The language file is named by configuration index 1 with ".txt" added; every later call
        ' to `readLineTextFile(langPath, n)` takes its display text from that file.
        langPath = Application.StartupPath & "\data\lang\" & fileCommand.readLineTextFile(fileConfig, 1) & ".txt"
        themePath = Application.StartupPath & "\data\themes\" & theme & "\"
        expanded = fileCommand.readLineTextFile(fileConfig, 25)

        ' The two fixed widths match the two layouts: 927 leaves room for `flp_rightSide`, and 574
        ' shows only the left side.
        If expanded = "true" Then
            formMain.flp_rightSide.Visible = True
            formMain.Width = 927

        Else
            formMain.flp_rightSide.Visible = False
            formMain.Width = 574
        End If
        filterText = ""
        filterType = "all"
        ' Index 21 sets the background of the left side, the show/hide strip and both right-side
        ' containers. The next block reads it again as the tab background, so one value sets both.
        leftSideNormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 21)))
        formMain.flp_leftSide.BackColor = leftSideNormalColor
        formMain.flp_showHide.BackColor = leftSideNormalColor
        formMain.flp_rightSide.BackColor = leftSideNormalColor
        formMain.flp_backMostRightside.BackColor = leftSideNormalColor

        tab_rightSideBackColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 21)))
        ' Indices 22 to 24 give the text colour, the box and button background, and the hover
        ' colour used on the detail tabs.
        tab_button_textColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 22)))
        tab_button_NormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 23)))
        tab_button_OnHoverColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 24)))

        With formMain
            'tabs background and text color:
            For Each ct As Control In .tab_main.Controls
                ct.BackColor = tab_rightSideBackColor
                ct.ForeColor = tab_button_textColor
            Next
            For Each ct As Control In .tab_seriesExpanded.Controls
                ct.BackColor = tab_rightSideBackColor
                ct.ForeColor = tab_button_textColor
            Next
            .rtb_serieDetails.BackColor = tab_button_NormalColor
            .rtb_serieDetails.ForeColor = tab_button_textColor

            .rtb_serieComments.BackColor = tab_button_NormalColor
            .rtb_serieComments.ForeColor = tab_button_textColor
            ' Placeholder text for the comments box. `seriesPanel_Click` replaces it with the
            ' selected series' stored comments.
            .rtb_serieComments.Text = "Write your comments here!"
            .cb_serieSubtitles.BackColor = tab_button_NormalColor
            .cb_serieSubtitles.ForeColor = tab_button_textColor


            ' The name checks sit inside the Label test, so they only take effect for Labels.
            ' `ResetText` clears every Label first, which means a Label not named below ends up
            ' with no text.
            For Each ct As Control In .tab_SeriesDetails.Controls
                If TypeOf ct Is Label Then
                    ct.ResetText()
                    ct.BackColor = tab_button_NormalColor
                    ct.ForeColor = tab_button_textColor
                    ' Only the first edit-link caption puts the number on a new line; the second
                    ' keeps " 2" on the same line.
                    If ct.Name = "bt_editLink1" Then ct.Text = fileCommand.readLineTextFile(langPath, 19) & vbNewLine & " 1"
                    If ct.Name = "bt_editLink2" Then ct.Text = fileCommand.readLineTextFile(langPath, 19) & " 2"
                    If ct.Name = "bt_link1" Then ct.Text = fileCommand.readLineTextFile(langPath, 20) & " 1:"
                    If ct.Name = "bt_link2" Then ct.Text = fileCommand.readLineTextFile(langPath, 20) & " 2:"
                    If ct.Name = "bt_editSeriePath" Then ct.Text = fileCommand.readLineTextFile(langPath, 21)
                    If ct.Name = "bt_openSeriePath" Then ct.Text = fileCommand.readLineTextFile(langPath, 22)
                    If ct.Name = "bt_serieImdb" Then ct.Text = "IMDB Link:"
                    If ct.Name = "bt_serieSubtitle" Then ct.Text = fileCommand.readLineTextFile(langPath, 23)
                End If
            Next
            ' All children of the episodes tab get the tab colours here. The loop below then
            ' paints the Labels again with the button background, so the order of the two loops
            ' decides which colour the Labels end up with.
            For Each ct As Control In .tab_episodes.Controls
                ct.BackColor = tab_rightSideBackColor
                ct.ForeColor = tab_button_textColor
            Next

            .rtb_episodeDetails.BackColor = tab_button_NormalColor
            .rtb_episodeDetails.ForeColor = tab_button_textColor

            .rtb_episodeComments.BackColor = tab_button_NormalColor
            .rtb_episodeComments.ForeColor = tab_button_textColor
            .rtb_episodeComments.Text = "Write your comments here!"
            For Each ct As Control In .tab_episodes.Controls
                If TypeOf ct Is Label Then
                    ct.ResetText()
                    ct.BackColor = tab_button_NormalColor
                    ct.ForeColor = tab_button_textColor
                    ' The episode IMDB label gets fixed text; the two path labels take language
                    ' indices 37 and 38, which `pnl_episodes_Click` uses again with the file path
                    ' added.
                    If ct.Name = "bt_episodeImdb" Then ct.Text = "IMDB: "
                    If ct.Name = "bt_editEpisodePath" Then ct.Text = fileCommand.readLineTextFile(langPath, 37)
                    If ct.Name = "bt_openEpisodePath" Then ct.Text = fileCommand.readLineTextFile(langPath, 38)
                End If
            Next
        End With


        ' The configuration indices group like this: 1 is the language, 2–6 the top-menu colours,
        ' 7 the theme name, 8–12 the filter-bar colours, 13 the list background, 14–20 the
        ' series-row colours, 21–24 the tab colours and 25 the expanded flag.
        lefttopMenuNormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 2)))
        lefttopMenuActiveColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 3)))
        lefttopMenuOnHoverColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 4)))
        lefttopMenuOnHoverTextColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 5)))
        lefttopMenuTextColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 6)))
        flpFiltersNormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 8)))
        flpFiltersActiveColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 9)))
        flpFiltersOnHoverColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 10)))
        flpFiltersOnHoverTextColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 11)))
        flpFiltersTextColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 12)))
        formMain.flp_seasons.FlowDirection = FlowDirection.LeftToRight


        ' Index 14 feeds both the row background and the row-button normal colour. The row buttons
        ' are given `panel_serieNormalColor` directly, so the two always match.
        panel_serieNormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 14)))
        panel_serieLabelNormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 15)))
        panel_serieLabelTodayNormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 16)))
        panel_serieLabelEndedNormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 17)))

        panel_serieBtNormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 14)))
        panel_serieBtActiveColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 18)))
        panel_serieBtOnHoverColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 19)))
        panel_serieBtOnHoverTextColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 20)))
        flpListNormalColor = Color.FromArgb(CInt(fileCommand.readLineTextFile(fileConfig, 13)))
        ' Both list containers share the list background from index 13. Their completion handlers
        ' set it again after swapping in new rows.
        formMain.flp_seriesList.BackColor = flpListNormalColor
        formMain.flp_episodesList.BackColor = flpListNormalColor


    End Sub

    ''' <summary>
    ''' Staging list for the series rows. Series-list `DoWork` clears it and fills it, and the
    ''' completion handler moves its panels into `flp_seriesList`.
    ''' </summary>
    Public Property tempSeriesPanels As New List(Of Panel)
    ''' <summary>
    ''' Staging list for the episode rows, used by the episodes worker in the same way.
    ''' </summary>
    Public Property tempEpisodesPanels As New List(Of Panel)

    ''' <summary>
    ''' Colours the six top-menu buttons from the top-menu colour set. It takes their captions from
    ''' language indices 1, 2, 39 and 3 and their icons from numbered PNG files in the theme folder.
    ''' The colours it uses are set by `loadTheme`, so that must run first.
    ''' </summary>
    Sub drawTopMenu()

        ' The wait panel starts hidden and shares the top-menu colours, so when the workers show
        ' it over the menu it matches the menu.
        formMain.panel_wait.Hide()
        formMain.flp_topMenu.BackColor = lefttopMenuNormalColor
        formMain.panel_wait.BackColor = lefttopMenuNormalColor
        formMain.lbl_wait.ForeColor = lefttopMenuTextColor

        With formMain.button_addSerie
            .Normalcolor = lefttopMenuNormalColor
            .Activecolor = lefttopMenuActiveColor
            .OnHovercolor = lefttopMenuOnHoverColor
            .OnHoverTextColor = lefttopMenuOnHoverTextColor
            .Textcolor = lefttopMenuTextColor

            .Text = fileCommand.readLineTextFile(langPath, 1)
            ' If the icon cannot be read, themeError is set and the button keeps no image, so
            ' IconZoom 0 leaves it with text only.
            Try
                ' Each button reads its own icon file: 1 is add, 2 is remove, 10 is update, 3 is
                ' options, 4 is always-on-top and 5 is expand.
                Dim fsIcon As New System.IO.FileStream(themePath & "\1.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                .Iconimage = Image.FromStream(fsIcon)
                .IconZoom = 100
                fsIcon.Close()
            Catch ex As Exception
                themeError = True
                .Iconimage = Nothing
                .IconZoom = 0
            End Try
        End With

        With formMain.button_removeSerie
            .Normalcolor = lefttopMenuNormalColor
            .Activecolor = lefttopMenuActiveColor
            .OnHovercolor = lefttopMenuOnHoverColor
            .OnHoverTextColor = lefttopMenuOnHoverTextColor
            .Textcolor = lefttopMenuTextColor
            .Text = fileCommand.readLineTextFile(langPath, 2)
            Try
                Dim fsIcon As New System.IO.FileStream(themePath & "\2.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                .Iconimage = Image.FromStream(fsIcon)
                .IconZoom = 100
                fsIcon.Close()
            Catch ex As Exception
                themeError = True
                .Iconimage = Nothing
                .IconZoom = 0
            End Try
        End With
        With formMain.bt_updateDb
            .Normalcolor = lefttopMenuNormalColor
            .Activecolor = lefttopMenuActiveColor
            .OnHovercolor = lefttopMenuOnHoverColor
            .OnHoverTextColor = lefttopMenuOnHoverTextColor
            .Textcolor = lefttopMenuTextColor
            .Text = fileCommand.readLineTextFile(langPath, 39)
            Try
                Dim fsIcon As New System.IO.FileStream(themePath & "\10.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                .Iconimage = Image.FromStream(fsIcon)
                .IconZoom = 100
                fsIcon.Close()
            Catch ex As Exception
                themeError = True
                .Iconimage = Nothing
                .IconZoom = 0
            End Try
        End With

        With formMain.button_Options
            .Normalcolor = lefttopMenuNormalColor
            .Activecolor = lefttopMenuActiveColor
            .OnHovercolor = lefttopMenuOnHoverColor
            .OnHoverTextColor = lefttopMenuOnHoverTextColor
            .Textcolor = lefttopMenuTextColor
            .Text = fileCommand.readLineTextFile(langPath, 3)
            Try
                Dim fsIcon As New System.IO.FileStream(themePath & "\3.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                .Iconimage = Image.FromStream(fsIcon)
                .IconZoom = 100
                fsIcon.Close()
            Catch ex As Exception
                themeError = True
                .Iconimage = Nothing
                .IconZoom = 0
            End Try
        End With

        ' The always-on-top and expand buttons have empty captions and show only an icon, so if
        ' their PNG is missing the catch block leaves them with no icon and no text.
        With formMain.button_onTop
            .Normalcolor = lefttopMenuNormalColor
            .Activecolor = lefttopMenuActiveColor
            .OnHovercolor = lefttopMenuOnHoverColor
            .OnHoverTextColor = lefttopMenuOnHoverTextColor
            .Textcolor = lefttopMenuTextColor

            .Text = ""
            Try
                Dim fsIcon As New System.IO.FileStream(themePath & "\4.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                .Iconimage = Image.FromStream(fsIcon)
                .IconZoom = 100
                fsIcon.Close()
            Catch ex As Exception
                themeError = True
                .Iconimage = Nothing
                .IconZoom = 0
            End Try
        End With

        With formMain.button_expandRightSide
            .Normalcolor = lefttopMenuNormalColor
            .Activecolor = lefttopMenuActiveColor
            .OnHovercolor = lefttopMenuOnHoverColor
            .OnHoverTextColor = lefttopMenuOnHoverTextColor
            .Textcolor = lefttopMenuTextColor

            .Text = ""
            Try
                Dim fsIcon As New System.IO.FileStream(themePath & "\5.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                .Iconimage = Image.FromStream(fsIcon)
                .IconZoom = 100
                fsIcon.Close()
            Catch ex As Exception
                themeError = True
                .Iconimage = Nothing
                .IconZoom = 0
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Colours the filter bar and its four buttons from the filter colour set and loads icons 6 to
    ''' 9. It makes sure the bar holds one search box named `rtb_filter`, then opens the bar to its
    ''' normal height. The back button on the season bar calls it again before the series list is
    ''' redrawn.
    ''' </summary>
    Sub drawFiltersPanel()
        With formMain.flp_filters
            .BackgroundImage = Nothing
            .BackColor = flpFiltersNormalColor
            .FlowDirection = FlowDirection.LeftToRight
            With formMain.bt_allSeries
                .Normalcolor = flpFiltersNormalColor
                .Activecolor = flpFiltersActiveColor
                .OnHovercolor = flpFiltersOnHoverColor
                .OnHoverTextColor = flpFiltersOnHoverTextColor
                .Textcolor = flpFiltersTextColor
                .Text = fileCommand.readLineTextFile(langPath, 4)
                Try
                    Dim fsIcon As New System.IO.FileStream(themePath & "\6.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    .Iconimage = Image.FromStream(fsIcon)
                    .IconZoom = 100
                    fsIcon.Close()
                Catch ex As Exception
                    themeError = True
                    .Iconimage = Nothing
                    .IconZoom = 0
                End Try
            End With
            With formMain.bt_archive
                .Normalcolor = flpFiltersNormalColor
                .Activecolor = flpFiltersActiveColor
                .OnHovercolor = flpFiltersOnHoverColor
                .OnHoverTextColor = flpFiltersOnHoverTextColor
                .Textcolor = flpFiltersTextColor
                .Text = fileCommand.readLineTextFile(langPath, 5)
                Try
                    Dim fsIcon As New System.IO.FileStream(themePath & "\7.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    .Iconimage = Image.FromStream(fsIcon)
                    .IconZoom = 100
                    fsIcon.Close()
                Catch ex As Exception
                    themeError = True
                    .Iconimage = Nothing
                    .IconZoom = 0
                End Try
            End With

            With formMain.bt_toSee
                .Normalcolor = flpFiltersNormalColor
                .Activecolor = flpFiltersActiveColor
                .OnHovercolor = flpFiltersOnHoverColor
                .OnHoverTextColor = flpFiltersOnHoverTextColor
                .Textcolor = flpFiltersTextColor
                .Text = fileCommand.readLineTextFile(langPath, 6)
                Try
                    Dim fsIcon As New System.IO.FileStream(themePath & "\8.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    .Iconimage = Image.FromStream(fsIcon)
                    .IconZoom = 100
                    fsIcon.Close()
                Catch ex As Exception
                    themeError = True
                    .Iconimage = Nothing
                    .IconZoom = 0
                End Try
            End With

            ' The filter button gets no caption here, so it shows only its icon, or nothing if
            ' 9.png fails to load.
            With formMain.bt_filter
                .Normalcolor = flpFiltersNormalColor
                .Activecolor = flpFiltersActiveColor
                .OnHovercolor = flpFiltersOnHoverColor
                .OnHoverTextColor = flpFiltersOnHoverTextColor
                .Textcolor = flpFiltersTextColor
                Try
                    Dim fsIcon As New System.IO.FileStream(themePath & "\9.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    .Iconimage = Image.FromStream(fsIcon)
                    .IconZoom = 100
                    fsIcon.Close()
                Catch ex As Exception
                    themeError = True
                    .Iconimage = Nothing
                    .IconZoom = 0
                End Try
            End With
            ' A new RichTextBox is made on every call but is added only when the bar has none with
            ' this name. Repeated calls therefore keep the first box and whatever text it holds.
            Dim rtb As New RichTextBox
            rtb.Name = "rtb_filter"
            rtb.Width = 115
            rtb.Height = 44
            If Not .Controls.ContainsKey("rtb_filter") Then .Controls.Add(rtb)
        End With

        ' `drawSeasonPanel` sets this height to 0, so setting 30 here shows the filter bar again.
        formMain.flp_filters.Height = 30
    End Sub

    ''' <summary>
    ''' Switches the left side from the series list to a season picker. It collapses the filter bar
    ''' and the series list, uses the series banner (or Error.jpg) as the background, and adds a
    ''' back button followed by one button per season, in the order the seasons appear in the
    ''' episode list.
    ''' </summary>
    Sub drawSeasonPanel(serie As Serie)
        formMain.flp_seasons.Controls.Clear()
        formMain.flp_filters.Height = 0
        formMain.flp_seriesList.Height = 0

        ' The stored banner can use "/" separators. The expression turns them into "\" and places
        ' the file under data\series\<id>\. Since `Replace` leaves a string with no "/" unchanged,
        ' both branches of `IIf` give the same result for a path with no slash.
        If File.Exists(Application.StartupPath & "\data\series\" & serie.id & "\" & IIf(serie.banner.Contains("/"), serie.banner.Replace("/", "\"), serie.banner)) Then
            ' The stream stays open with the image, unlike the closed FileStream reads used for the
            ' list banners.
            formMain.flp_seasons.BackgroundImage = Image.FromStream(New System.IO.FileStream(Application.StartupPath & "\data\series\" & serie.id & "\" & IIf(serie.banner.Contains("/"), serie.banner.Replace("/", "\"), serie.banner), System.IO.FileMode.Open, System.IO.FileAccess.Read))
            formMain.flp_seasons.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Else
            ' Error.jpg must exist; otherwise the FileStream throws FileNotFoundException.
            formMain.flp_seasons.BackgroundImage = Image.FromStream(New System.IO.FileStream(Application.StartupPath & "\data\themes\Error.jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read))
            formMain.flp_seasons.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        End If


        ' The back button shares `bt_season_Click` with the season buttons; that handler tells
        ' them apart by the name "bt_goBack".
        Dim bt_goBack As New Bunifu.Framework.UI.BunifuFlatButton

        With bt_goBack
            .Name = "bt_goBack"
            .Tag = selectedSerieId
            .Width = 100
            .Height = 25
            .IconZoom = 0
            .IconVisible = False
            .Iconimage.Dispose()
            .Text = fileCommand.readLineTextFile(langPath, 12)
            .TextAlign = ContentAlignment.MiddleLeft
            .Normalcolor = flpFiltersNormalColor
            .Activecolor = flpFiltersActiveColor
            .OnHovercolor = flpFiltersOnHoverColor
            .OnHoverTextColor = flpFiltersOnHoverTextColor
            .Textcolor = flpFiltersTextColor
            .Refresh()
            AddHandler .Click, AddressOf bt_season_Click
            formMain.flp_seasons.Controls.Add(bt_goBack)
        End With

        ' Starting at "-1" means the first episode with a season always creates a button. A new
        ' button appears whenever the season differs from the one before, so seasons are listed
        ' once each only when the episodes are grouped by season. A list like 1, 2, 1 would give
        ' two "1" buttons. Episodes with an empty season are skipped and do not change
        ' `currentSeason`.
        Dim currentSeason As String = "-1"

        For Each ep As Episode In serie.episodes

            If ep.airedSeason <> currentSeason And ep.airedSeason <> "" Then
                currentSeason = ep.airedSeason
                Dim bt_season As New Bunifu.Framework.UI.BunifuFlatButton

                With bt_season
                    ' The season is stored in the button name, and `bt_season_Click` reads it back
                    ' by removing the prefix, so "bt_season3" gives "3".
                    .Name = "bt_season" & currentSeason
                    .Tag = selectedSerieId
                    .Width = 40
                    .Height = 25
                    .IconZoom = 0
                    .IconVisible = False
                    .Iconimage.Dispose()
                    .Text = currentSeason
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Normalcolor = flpFiltersNormalColor
                    .Activecolor = flpFiltersActiveColor
                    .OnHovercolor = flpFiltersOnHoverColor
                    .OnHoverTextColor = flpFiltersOnHoverTextColor
                    .Textcolor = flpFiltersTextColor
                    formMain.flp_seasons.Controls.Add(bt_season)
                    AddHandler .Click, AddressOf bt_season_Click

                End With


            End If
        Next

        ' A height of 55 makes the season bar visible; the series-list completion handler sets it
        ' back to 0.
        formMain.flp_seasons.Height = 55

    End Sub

    Public WithEvents bWorker_drawSeriesList As New BackgroundWorker

    ''' <summary>
    ''' Runs on the worker thread. It filters `seriesList` by `filterType` and `filterText`, sorts
    ''' the result, and builds one 500x50 row panel per series into `tempSeriesPanels`. It reports
    ''' progress after each row.
    ''' </summary>
    Private Sub bWorker_drawSeriesListDoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bWorker_drawSeriesList.DoWork

        formMain.prg_wait.Value = 0
        ' `ReportProgress` throws `InvalidOperationException` unless `WorkerReportsProgress` is
        ' True, so the flag must be set before the first report below.
        bWorker_drawSeriesList.WorkerReportsProgress = True
        Dim i As Integer = 0

        tempSeriesPanels.Clear()
        ' With no series at all, `tempSeriesPanels` stays empty, so the completion handler clears
        ' the list and shows nothing.
        If fileCommand.seriesList.Count = 0 Then
            Exit Sub
        End If

        Dim sortedList As New List(Of Serie)

        ' "all" keeps non-archived series, "archive" keeps archived ones, and "toSee" keeps
        ' non-archived series whose episode to see has a first-aired date. All three also require
        ' the name to contain filterText, ignoring case; an empty filterText matches every name. Any
        ' other filterType lists nothing. An arquived value other than "true" or "false" (in any
        ' case) appears in neither "all" nor "archive".
        For Each currentSerie As Serie In fileCommand.seriesList
            Select Case filterType
                Case "all"
                    If currentSerie.arquived.ToLower = "false" And currentSerie.seriesName.ToLower.Contains(filterText.ToLower) Then
                        sortedList.Add(currentSerie)
                    End If
                Case "archive"
                    If currentSerie.arquived.ToLower = "true" And currentSerie.seriesName.ToLower.Contains(filterText.ToLower) Then
                        sortedList.Add(currentSerie)
                    End If
                Case "toSee"
                    Dim toSee As Episode = currentSerie.toSee(currentSerie)
                    If Not IsNothing(toSee) Then
                        If toSee.firstAired <> "" And currentSerie.arquived.ToLower = "false" And currentSerie.seriesName.ToLower.Contains(filterText.ToLower) Then

                            sortedList.Add(currentSerie)
                        End If
                    End If
            End Select
        Next

        ' The list is sorted by `Serie`'s own comparison, so the row order depends on how `Serie`
        ' compares.
        sortedList.Sort()

        For Each currentSerie As Serie In sortedList
            Dim panel_serie As New Panel
            With panel_serie
                ' The row and each child control carry the series id in `Tag`. Because of that,
                ' `seriesPanel_Click` finds the series whichever part of the row is clicked.
                .Name = "panel_" & currentSerie.id
                .Tag = currentSerie.id
                .Width = 500
                .Height = 50
                .BorderStyle = BorderStyle.None
                .BackColor = panel_serieNormalColor

                ' The banner sits at the left of the row at 170x42 and falls back to the theme's
                ' Error.jpg when the series banner file is missing.
                Dim pb_serieBanner As New PictureBox
                With pb_serieBanner
                    .SizeMode = PictureBoxSizeMode.StretchImage
                    .Location = New Point(5, 5)
                    .Width = 170
                    .Height = 42
                    .Tag = currentSerie.id
                    .Name = "pb_seriesBanner"
                    If File.Exists(Application.StartupPath & "\data\series\" & currentSerie.id & "\" & IIf(currentSerie.banner.Contains("/"), currentSerie.banner.Replace("/", "\"), currentSerie.banner)) Then
                        Dim fsBanner As New System.IO.FileStream((Application.StartupPath & "\data\series\" & currentSerie.id & "\" & IIf(currentSerie.banner.Contains("/"), currentSerie.banner.Replace("/", "\"), currentSerie.banner)), System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        .Image = Image.FromStream(fsBanner)
                        fsBanner.Close()
                    Else
                        Dim fsBanner As New System.IO.FileStream((Application.StartupPath & "\data\themes\Error.jpg"), System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        .Image = Image.FromStream(fsBanner)
                        fsBanner.Close()
                    End If

                    panel_serie.Controls.Add(pb_serieBanner)
                    AddHandler .Click, AddressOf seriesPanel_Click
                End With

                'toSEE

                Dim nextEp As Episode
                Dim lb_toSeeEp As New Label
                With lb_toSeeEp
                    .Name = "lb_toSeeEp"
                    .AutoSize = True
                    .Location = New Point(180, 5)
                    .ForeColor = panel_serieLabelNormalColor
                    .BackColor = panel_serieNormalColor
                    .Tag = currentSerie.id

                    Dim toSee As Episode = currentSerie.toSee(currentSerie)
                    nextEp = currentSerie.getNextEp(currentSerie)

                    If Not IsNothing(toSee) Then
                        ' Season and episode numbers under 10 get a leading zero, so season "3",
                        ' episode "7" reads S03E07. A season of 0 or below leaves the text empty.
                        ' CDbl throws on a non-numeric season; an episode without a number reads E0.
                        If CDbl(toSee.airedSeason) > 0 Then
                            .Text = fileCommand.readLineTextFile(langPath, 6) & ":" & IIf(CDbl(toSee.airedSeason) < 10, " S0", " S") & toSee.airedSeason & IIf(Val(toSee.airedEpisodeNumber) < 10, "E0", "E") & toSee.airedEpisodeNumber & "  " & toSee.firstAired
                        End If

                    Else
                        ' When there is no episode left to see, the label shows language index 7
                        ' after five spaces, and an ended series shows it in the ended colour.
                        .Text = "     " & fileCommand.readLineTextFile(langPath, 7)
                        If currentSerie.status.ToLower = "ended" Then
                            .ForeColor = panel_serieLabelEndedNormalColor
                        End If
                    End If
                    ' The colour rules are applied in order: the normal colour first, then the
                    ' today colour if the next episode's date equals today, then the ended colour,
                    ' which replaces both. An ended series whose next episode airs today therefore
                    ' shows the ended colour.
                    If Not IsNothing(nextEp) Then
                        ' The dates are compared as the strings that `replaceDateString` and
                        ' `replaceDate` return, so they match only when both produce the same
                        ' text.
                        If Serie.replaceDateString(nextEp.firstAired) = Serie.replaceDate(Now) Then
                            .ForeColor = panel_serieLabelTodayNormalColor
                        End If
                    End If
                    If currentSerie.status.ToLower = "ended" Then
                        .ForeColor = panel_serieLabelEndedNormalColor
                    End If
                    .Tag = currentSerie.id
                    AddHandler .Click, AddressOf seriesPanel_Click
                    panel_serie.Controls.Add(lb_toSeeEp)
                End With

                'nextEp

                Dim lb_nextEp As New Label
                With lb_nextEp
                    .AutoSize = True
                    .Location = New Point(180, 30)
                    .ForeColor = panel_serieLabelNormalColor
                    .BackColor = panel_serieNormalColor
                    .Name = "lb_nextEp"
                    .Tag = currentSerie.id

                    If Not IsNothing(nextEp) Then
                        ' VB `And` evaluates both sides, so `CDbl(nextEp.airedSeason)` runs even
                        ' when the episode number is empty. For season "12" and episode "4", the
                        ' label reads "S12E04" followed by the date. Unlike the label above, this
                        ' one has no space before "S".
                        If nextEp.airedEpisodeNumber <> "" And CDbl(nextEp.airedSeason) > 0 Then
                            .Text = fileCommand.readLineTextFile(langPath, 9) & ":" & IIf(CDbl(nextEp.airedSeason) < 10, "S0", "S") & nextEp.airedSeason & IIf(CDbl(nextEp.airedEpisodeNumber) < 10, "E0", "E") & nextEp.airedEpisodeNumber & "  " & nextEp.firstAired
                        Else
                            .Text = fileCommand.readLineTextFile(langPath, 8)
                        End If
                        .Tag = currentSerie.id
                        If Serie.replaceDateString(nextEp.firstAired) = Serie.replaceDate(Now) Then
                            .ForeColor = panel_serieLabelTodayNormalColor
                        End If
                        If currentSerie.status.ToLower = "ended" Then
                            .ForeColor = panel_serieLabelEndedNormalColor
                        End If
                    Else
                        If currentSerie.status.ToLower = "ended" Then
                            .ForeColor = panel_serieLabelEndedNormalColor
                        End If

                        .Text = fileCommand.readLineTextFile(langPath, 8)

                    End If

                    AddHandler .Click, AddressOf seriesPanel_Click
                    panel_serie.Controls.Add(lb_nextEp)
                End With

                'lb_airsDayOfWeek'

                Dim lb_airsDayOfWeek As New Label
                ' The air day goes at x=350 on the first line. An ended series takes the ended
                ' colour first (`ElseIf`), so the today colour applies only to series that are
                ' still running. Only `Nothing` shows "  -    "; an empty string shows as an empty
                ' label.
                With lb_airsDayOfWeek
                    .AutoSize = True
                    .Location = New Point(350, 5)
                    .ForeColor = panel_serieLabelNormalColor
                    .BackColor = panel_serieNormalColor
                    .Name = "lb_airs"
                    .Tag = currentSerie.id
                    If Not IsNothing(currentSerie.airsDayOfWeek) Then
                        .Text = currentSerie.airsDayOfWeek
                        .Tag = currentSerie.id
                        If currentSerie.status.ToLower = "ended" Then
                            .ForeColor = panel_serieLabelEndedNormalColor
                        ElseIf Not IsNothing(nextEp) Then
                            If Serie.replaceDateString(nextEp.firstAired) = Serie.replaceDate(Now) Then
                                .ForeColor = panel_serieLabelTodayNormalColor
                            End If
                        End If
                    Else

                        .Text = "  -    "

                    End If
                    AddHandler .Click, AddressOf seriesPanel_Click
                    panel_serie.Controls.Add(lb_airsDayOfWeek)

                End With

                'lb_airsTime'
                Dim lb_airsTime As New Label
                ' The air time follows the same colour rules as the air day on the line below it
                ' at x=350, and shows "-" when the value is `Nothing`.
                With lb_airsTime
                    .AutoSize = True
                    .Location = New Point(350, 30)
                    .ForeColor = panel_serieLabelNormalColor
                    .BackColor = panel_serieNormalColor
                    .Name = "lb_airsTime"
                    .Tag = currentSerie.id
                    If Not IsNothing(currentSerie.airsTime) Then
                        .Text = currentSerie.airsTime
                        .Tag = currentSerie.id
                        If currentSerie.status.ToLower = "ended" Then
                            .ForeColor = panel_serieLabelEndedNormalColor
                        ElseIf Not IsNothing(nextEp) Then
                            If Serie.replaceDateString(nextEp.firstAired) = Serie.replaceDate(Now) Then
                                .ForeColor = panel_serieLabelTodayNormalColor
                            End If
                        End If
                    Else
                        .Text = "-"
                    End If
                    AddHandler .Click, AddressOf seriesPanel_Click
                    panel_serie.Controls.Add(lb_airsTime)
                End With

                ' The "up episode" button. Its click goes to `seriesPanel_Click`, which calls
                ' `upEp` because of this name. Normal and active colours are both the row colour,
                ' so only hover changes the button's look.
                Dim bt_upEp As New Bunifu.Framework.UI.BunifuFlatButton
                With bt_upEp
                    .Name = "bt_upEp"
                    .Location = New Point(415, 27)
                    .Width = 90
                    .Height = 15
                    .Tag = currentSerie.id
                    .Normalcolor = panel_serieNormalColor
                    .Activecolor = panel_serieNormalColor
                    .OnHovercolor = panel_serieBtOnHoverColor
                    .OnHoverTextColor = panel_serieBtOnHoverTextColor
                    .Textcolor = panel_serieLabelNormalColor
                    .Text = fileCommand.readLineTextFile(langPath, 11)
                    .Iconimage = Nothing
                    .IconVisible = False
                    .IconZoom = 0
                    panel_serie.Controls.Add(bt_upEp)
                    AddHandler .Click, AddressOf seriesPanel_Click
                End With

                ' The episodes button. `seriesPanel_Click` recognises this name and opens
                ' `drawSeasonPanel` for the series in `Tag`.
                Dim bt_episodes As New Bunifu.Framework.UI.BunifuFlatButton
                With bt_episodes
                    .Name = "bt_episodes"
                    .Location = New Point(415, 5)
                    .Width = 90
                    .Height = 15
                    .Tag = currentSerie.id
                    .Normalcolor = panel_serieNormalColor
                    .Activecolor = panel_serieNormalColor
                    .OnHovercolor = panel_serieBtOnHoverColor
                    .OnHoverTextColor = panel_serieBtOnHoverTextColor
                    .Textcolor = panel_serieLabelNormalColor
                    .Text = fileCommand.readLineTextFile(langPath, 10)
                    .Iconimage = Nothing
                    .IconVisible = False
                    .IconZoom = 0
                    panel_serie.Controls.Add(bt_episodes)
                    AddHandler .Click, AddressOf seriesPanel_Click

                End With

                ' The row panel itself is clickable too, so a click on empty space in the row also
                ' selects the series.
                AddHandler .Click, AddressOf seriesPanel_Click

            End With
            tempSeriesPanels.Add(panel_serie)
            i += 1

            ' The percentage is rounded by `CInt`, which rounds halves to even. For example, row 3
            ' of 8 gives 37.5, which becomes 38, and the last row always gives 100.
            bWorker_drawSeriesList.ReportProgress(CInt(i / sortedList.Count * 100))

        Next
    End Sub
    ''' <summary>
    ''' With the worker started from the UI thread, this runs on that thread. It shows language
    ''' index 16 with the percentage and moves the progress bar.
    ''' </summary>
    Private Sub bWorker_drawSeriesListProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bWorker_drawSeriesList.ProgressChanged
        formMain.lbl_wait.Text = fileCommand.readLineTextFile(langPath, 16) & " " & e.ProgressPercentage.ToString() & "%"
        formMain.prg_wait.Refresh()
        formMain.prg_wait.Value = e.ProgressPercentage
    End Sub

    Private Sub bWorker_drawSeriesListWorkCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bWorker_drawSeriesList.RunWorkerCompleted

        ' Runs on the thread that called RunWorkerAsync once DoWork returns. The rows built there
        ' replace the previous rows in flp_seriesList; when DoWork failed, these are the rows built
        ' before the failure, and the error is shown.
        If e.Error IsNot Nothing Then showError("5", e.Error)
        formMain.panel_wait.Hide()

        ' The old rows are disposed, so their window handles are freed.
        For Each old As Control In formMain.flp_seriesList.Controls.Cast(Of Control).ToArray()
            ' Disposing a child also removes it from its parent's Controls, so the loop walks a
            ' `ToArray` snapshot rather than the live collection.
            old.Dispose()
        Next
        formMain.flp_seriesList.Controls.Clear()

        For Each pnl As Panel In tempSeriesPanels
            formMain.flp_seriesList.Controls.Add(pnl)
        Next


        formMain.flp_seriesList.BackColor = flpListNormalColor
        formMain.flp_seriesList.VerticalScroll.Visible = True
        formMain.flp_seriesList.VerticalScroll.Enabled = True

        ' These heights switch the view to the series list: the list gets 530, and the episode
        ' list and season bar are collapsed to 0. The selected season and episode are cleared
        ' because neither applies to the list view.
        formMain.flp_seriesList.Height = 530
        formMain.flp_episodesList.Height = 0
        formMain.flp_seasons.Height = 0
        selectedEpisode = ""
        selectedSeason = ""

        formMain.flp_showHide.Visible = True
        formMain.flp_rightSide.Show()


    End Sub

    Public WithEvents bWorker_drawEpisodesList As New BackgroundWorker

    ''' <summary>
    ''' Builds the episode table for `selectedSerieId` and `selectedSeason`: a header bar first,
    ''' then one 500x25 row per episode whose season string equals the selected one. If either
    ''' selection is empty, it leaves `tempEpisodesPanels` empty.
    ''' </summary>
    Private Sub bWorker_drawEpisodesListDoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bWorker_drawEpisodesList.DoWork

        formMain.prg_wait.Value = 0
        tempEpisodesPanels.Clear()
        bWorker_drawEpisodesList.WorkerReportsProgress = True

        Dim i As Integer = 0

        If selectedSerieId <> "" And selectedSeason <> "" Then
            Dim currentSerie As Serie = fileCommand.getSerie(selectedSerieId)
            Dim season As String = selectedSeason


            With tempEpisodesPanels

                .Clear()
                ' The header bar has no `Tag` and no click handler. The completion handler adds it
                ' as the first control of the episode list.
                Dim flp_episodesBar As New Panel
                With flp_episodesBar
                    .Height = 35
                    .Width = 500
                    .Name = "flp_episodesBar"
                    .BorderStyle = BorderStyle.Fixed3D
                    .BackColor = panel_serieNormalColor
                    .ForeColor = panel_serieLabelNormalColor
                    Dim lb_episodes As New Label
                    With lb_episodes
                        .Text = fileCommand.readLineTextFile(langPath, 15)
                        .ForeColor = panel_serieLabelNormalColor
                        .BackColor = panel_serieNormalColor
                        .Location = New Point(10, 10)
                        .AutoSize = True
                        flp_episodesBar.Controls.Add(lb_episodes)
                    End With

                    Dim lb_episodeNumber As New Label
                    With lb_episodeNumber
                        .Text = "#"
                        .ForeColor = panel_serieLabelNormalColor
                        .BackColor = panel_serieNormalColor
                        .Location = New Point(60, 10)
                        .AutoSize = True
                        flp_episodesBar.Controls.Add(lb_episodeNumber)
                    End With

                    Dim lb_airedDate As New Label
                    With lb_airedDate
                        .Text = "    " & fileCommand.readLineTextFile(langPath, 13)
                        .BackColor = panel_serieNormalColor
                        .ForeColor = panel_serieLabelNormalColor
                        .Location = New Point(100, 10)
                        .AutoSize = True
                        flp_episodesBar.Controls.Add(lb_airedDate)
                    End With
                    Dim lb_episodeName As New Label
                    With lb_episodeName
                        .Text = "      " & fileCommand.readLineTextFile(langPath, 14)
                        .BackColor = panel_serieNormalColor
                        .ForeColor = panel_serieLabelNormalColor
                        .Location = New Point(185, 10)
                        .AutoSize = True
                        flp_episodesBar.Controls.Add(lb_episodeName)
                    End With

                End With
                .Add(flp_episodesBar)

                ' Rows are numbered 1, 2, 3 in list order only for their names. The `Tag` carries
                ' the episode number that the click handler uses.
                Dim currentEp As Integer = 1
                For Each ep As Episode In currentSerie.episodes
                    ' The season is matched as a plain string, so "1" and "01" count as different
                    ' seasons.
                    If ep.airedSeason = season Then

                        Dim pnl_episodes As New Panel
                        With pnl_episodes
                            .Name = "pnl_episodes" & currentEp.ToString
                            ' The tag is the episode's airedEpisodeNumber, which pnl_episodes_Click
                            ' matches against the season's episodes.
                            .Tag = ep.airedEpisodeNumber
                            .Height = 25
                            .Width = 500
                            .BorderStyle = BorderStyle.FixedSingle
                            .BackColor = panel_serieNormalColor
                            .ForeColor = panel_serieLabelNormalColor

                            ' Season "0" rows get no checkbox. `markSeenEp` always resets season 0
                            ' to seen anyway.
                            If ep.airedSeason <> "0" Then
                                Dim cb_viewed As New CheckBox

                                With cb_viewed
                                    .Location = New Point(15, 3)
                                    .Name = "cb_viewed"
                                    .Tag = ep.airedEpisodeNumber
                                    .BackColor = panel_serieNormalColor
                                    .ForeColor = panel_serieLabelNormalColor
                                    ' Only "true", in any case, checks the box; every other value
                                    ' leaves it unchecked.
                                    If ep.viewed.ToLower = "true" Then
                                        .Checked = True
                                        .CheckState = CheckState.Checked
                                    Else
                                        .Checked = False
                                        .CheckState = CheckState.Unchecked
                                    End If

                                    .Text = ""
                                    .AutoSize = True
                                End With
                                pnl_episodes.Controls.Add(cb_viewed)
                                ' A CheckBox changes its state before it raises `Click`, so
                                ' `pnl_episodes_Click` reads the state after the user's toggle.
                                AddHandler cb_viewed.Click, AddressOf pnl_episodes_Click
                            End If

                            Dim lb_episodeNumber As New Label
                            With lb_episodeNumber
                                If ep.airedEpisodeNumber <> "" Then
                                    .Text = ep.airedEpisodeNumber
                                Else
                                    .Text = fileCommand.readLineTextFile(langPath, 8)
                                End If
                                .Location = New Point(60, 5)
                                .Tag = ep.airedEpisodeNumber
                                .BackColor = panel_serieNormalColor
                                .ForeColor = panel_serieLabelNormalColor
                                .AutoSize = True
                                pnl_episodes.Controls.Add(lb_episodeNumber)
                                AddHandler .Click, AddressOf pnl_episodes_Click
                            End With

                            Dim lb_firstAired As New Label
                            With lb_firstAired
                                If ep.firstAired <> "" Then
                                    .Text = ep.firstAired
                                Else
                                    .Text = fileCommand.readLineTextFile(langPath, 8)
                                End If
                                .Location = New Point(100, 5)
                                .Tag = ep.airedEpisodeNumber
                                .BackColor = panel_serieNormalColor
                                .ForeColor = panel_serieLabelNormalColor
                                .AutoSize = True
                                pnl_episodes.Controls.Add(lb_firstAired)
                                AddHandler .Click, AddressOf pnl_episodes_Click
                            End With

                            Dim lb_episodeName As New Label
                            With lb_episodeName
                                If ep.episodeName <> "" Then
                                    .Text = ep.episodeName
                                Else
                                    .Text = fileCommand.readLineTextFile(langPath, 8)
                                End If
                                .Location = New Point(180, 5)
                                .Tag = ep.airedEpisodeNumber
                                .BackColor = panel_serieNormalColor
                                .ForeColor = panel_serieLabelNormalColor
                                .AutoSize = True
                                AddHandler .Click, AddressOf pnl_episodes_Click
                                pnl_episodes.Controls.Add(lb_episodeName)
                            End With
                        End With
                        AddHandler pnl_episodes.Click, AddressOf pnl_episodes_Click

                        tempEpisodesPanels.Add(pnl_episodes)

                        i += 1
                        ' The total is counted again for each row with `FindAll`. For a season of
                        ' 10 episodes, the fourth row reports 40.
                        bWorker_drawEpisodesList.ReportProgress(CInt(i / currentSerie.episodes.FindAll(Function(x) x.airedSeason = season).Count * 100))
                        currentEp += 1
                    End If
                Next

            End With

        End If

    End Sub
    Private Sub bWorker_drawEpisodesListProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bWorker_drawEpisodesList.ProgressChanged
        ' Same as the series handler, but the caption comes from language index 18.
        formMain.lbl_wait.Text = fileCommand.readLineTextFile(langPath, 18) & " " & e.ProgressPercentage.ToString() & "%"
        formMain.prg_wait.Refresh()
        formMain.prg_wait.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' On success, swaps the staged rows into `flp_episodesList` and switches the view by
    ''' collapsing the series list and giving the episode list 515. On error, it shows only the
    ''' message, leaves the wait panel visible and leaves the old rows in place.
    ''' </summary>
    Private Sub bWorker_drawEpisodesListWorkCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bWorker_drawEpisodesList.RunWorkerCompleted
        If e.Cancelled Then
            MsgBox(e.Error.Message)
        ElseIf e.Error IsNot Nothing Then
            MsgBox(e.Error.Message)
        Else
            selectedEpisode = ""
            formMain.panel_wait.Hide()
            formMain.flp_showHide.Visible = True
            formMain.flp_rightSide.Show()
            For Each old As Control In formMain.flp_episodesList.Controls.Cast(Of Control).ToArray()
                old.Dispose()
            Next
            formMain.flp_episodesList.Controls.Clear()
            For Each pnl As Panel In tempEpisodesPanels
                formMain.flp_episodesList.Controls.Add(pnl)
            Next
            formMain.flp_episodesList.BackColor = flpListNormalColor
            formMain.flp_episodesList.VerticalScroll.Visible = True
            formMain.flp_episodesList.VerticalScroll.Enabled = True

            formMain.flp_seriesList.Height = 0
            formMain.flp_episodesList.Height = 515
        End If
    End Sub

    ''' <summary>
    ''' Handles both the back button and the season buttons. `selectedSeason` is cleared first, so
    ''' the back path leaves no season selected. "bt_goBack" does not contain "bt_season", so only
    ''' one branch runs. `RunWorkerAsync` throws `InvalidOperationException` if that worker is
    ''' already busy.
    ''' </summary>
    Private Sub bt_season_Click(sender As Object, e As EventArgs)
        selectedSeason = ""

        If sender.Name = "bt_goBack" Then
            drawFiltersPanel()
            formMain.panel_wait.Show()
            ' The right side is hidden and the wait panel shown while the worker runs; the
            ' completion handlers show the right side again.
            formMain.flp_showHide.Visible = False
            formMain.flp_rightSide.Hide()
            bWorker_drawSeriesList.RunWorkerAsync()
        End If

        If sender.Name.Contains("bt_season") Then
            selectedSeason = sender.Name.Replace("bt_season", "")

            formMain.panel_wait.Show()
            formMain.flp_showHide.Visible = False
            formMain.flp_rightSide.Hide()
            bWorker_drawEpisodesList.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Shared click handler for every part of a series row. It stores the series id from `Tag` and
    ''' draws a 3D border on the row with that id. It fills the series detail tab and the comments,
    ''' and gives the other rows single borders. Then it opens the season bar or marks the next
    ''' episode seen when the clicked control is one of the two row buttons.
    ''' </summary>
    Sub seriesPanel_Click(ByVal sender As Object, e As EventArgs)
        selectedSerieId = sender.tag

        ' Each child of `flp_seriesList` must be a Panel for this loop; the series-list completion
        ' handler adds only the row panels.
        For Each pnl As Panel In formMain.flp_seriesList.Controls
            If pnl.Tag.ToString = sender.tag.ToString Then
                pnl.BorderStyle = BorderStyle.Fixed3D
                formMain.tab_main.SelectTab(0)
                formMain.tab_seriesExpanded.SelectTab(0)

                Dim currentSerie As Serie = getSerie(selectedSerieId)


                If System.IO.File.Exists(Application.StartupPath & "\data\series\" & currentSerie.id & "\" & IIf(currentSerie.banner.Contains("/"), currentSerie.banner.Replace("/", "\"), currentSerie.banner)) Then
                    Dim fsBanner As New System.IO.FileStream((Application.StartupPath & "\data\series\" & currentSerie.id & "\" & IIf(currentSerie.banner.Contains("/"), currentSerie.banner.Replace("/", "\"), currentSerie.banner)), System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    formMain.pb_seriesDetailsBanner.Image = Image.FromStream(fsBanner)
                    fsBanner.Close()
                Else
                    Dim fsBanner As New System.IO.FileStream((Application.StartupPath & "\data\themes\Error.jpg"), System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    formMain.pb_seriesDetailsBanner.Image = Image.FromStream(fsBanner)
                    fsBanner.Close()
                End If


                formMain.rtb_serieDetails.Clear()

                ' Each detail line pairs a language caption (indices 24 to 32) with a series
                ' field. The site rating is shown as rating/count.
                formMain.rtb_serieDetails.Text = fileCommand.readLineTextFile(langPath, 24) & ": " & currentSerie.seriesName & vbNewLine & fileCommand.readLineTextFile(langPath, 25) & ": " & currentSerie.status & vbNewLine & fileCommand.readLineTextFile(langPath, 26) & ": " & currentSerie.firstAired & vbNewLine & fileCommand.readLineTextFile(langPath, 27) & ": " & currentSerie.network & vbNewLine & fileCommand.readLineTextFile(langPath, 28) & ": " & currentSerie.runtime & vbNewLine & fileCommand.readLineTextFile(langPath, 29) & ": " & currentSerie.genre & vbNewLine & fileCommand.readLineTextFile(langPath, 30) & ": " & currentSerie.rating & vbNewLine & fileCommand.readLineTextFile(langPath, 31) & ": " & currentSerie.siteRating & "/" & currentSerie.siteRatingCount & vbNewLine & vbNewLine & fileCommand.readLineTextFile(langPath, 32) & ": " & currentSerie.overview
                formMain.bt_link1.Text = "Link1:" & currentSerie.userLink1
                formMain.bt_link2.Text = "Link2:" & currentSerie.userLink2
                formMain.bt_editSeriePath.Text = fileCommand.readLineTextFile(langPath, 21)
                formMain.bt_openSeriePath.Text = fileCommand.readLineTextFile(langPath, 22) & currentSerie.seriesPath
                formMain.bt_serieImdb.Text = "IMDB:http://www.imdb.com/title/" & currentSerie.imdbId
                ' The archived box is checked only when the stored value is "true", in any case.
                If currentSerie.arquived.ToLower = "true" Then
                    formMain.cb_serieArchived.Checked = True
                Else
                    formMain.cb_serieArchived.Checked = False
                End If

                formMain.rtb_serieComments.Clear()
                formMain.rtb_serieComments.Text = currentSerie.comments


            Else
                pnl.BorderStyle = BorderStyle.FixedSingle
            End If
        Next


        ' A click on the episodes button runs `drawSeasonPanel` for each series in `seriesList`
        ' whose id equals the tag.
        If sender.Name = "bt_episodes" Then
            For Each currentSerie As Serie In seriesList
                If currentSerie.id = sender.Tag Then
                    drawSeasonPanel(currentSerie)
                End If
            Next
        End If


        ' The name test and the tag test are late-bound and both sides are evaluated. Only the
        ' up-episode button continues to `upEp`.
        If sender.name = "bt_upEp" And sender.tag <> "" Then
            upEp(getSerie(sender.tag))
        End If
    End Sub

    ''' <summary>
    ''' Marks the first episode, in list order, whose viewed value is "false" as seen; if there is
    ''' none, nothing changes. Then it saves the series, reloads the data and redraws the series
    ''' list. For example, if S01E01 to E04 are seen and E05 is "false", only E05 changes.
    ''' </summary>
    Sub upEp(serie As Serie)

        For Each ep As Episode In serie.episodes
            If ep.viewed.ToLower = "false" Then
                ep.viewed = "true"
                Exit For
            End If
        Next

        ' The write must come before the reload, and the reload before the redraw, so the new rows
        ' show the saved state.
        writeSerieToXml(serie)
        loadSeriesArray()
        bWorker_drawSeriesList.RunWorkerAsync()
    End Sub

    Private Sub pnl_episodes_Click(sender As Object, e As EventArgs)
        ' The header bar and any control without a tag are ignored. The checkbox, the labels and
        ' the row panel all carry the episode number in Tag, so a click on any of them selects the
        ' row.
        If sender.name <> "flp_episodesBar" And sender.tag <> "" Then

            ' The selected episode is the number in the clicked control's `Tag`. Rows are matched
            ' by the same number, so the row that was clicked gets the 3D border.
            selectedEpisode = sender.tag

            For Each pnl As Panel In formMain.flp_episodesList.Controls
                If pnl.Tag = sender.Tag Then
                    pnl.BorderStyle = BorderStyle.Fixed3D

                    formMain.tab_main.SelectTab(1)

                    Dim currentSerie As Serie = getSerie(selectedSerieId)

                    For Each ep As Episode In currentSerie.episodes
                        ' The season and the episode number must both match as strings;
                        ' `selectedSeason` holds the season chosen on the season bar.
                        If ep.airedSeason = selectedSeason And ep.airedEpisodeNumber = selectedEpisode Then
                            If ep.filename <> "" Then
                                Try
                                    ' The episode image address is `apiCommand.bannerUrl` followed
                                    ' by the episode's file name.
                                    formMain.pb_episodeBanner.ImageLocation = apiCommand.bannerUrl & ep.filename
                                Catch ex As Exception
                                    showError("0", "Couldn't load image: " & ep.filename)
                                End Try
                            Else
                                formMain.pb_episodeBanner.ImageLocation = Nothing

                            End If

                            formMain.rtb_episodeDetails.Clear()
                            formMain.rtb_episodeDetails.Text = fileCommand.readLineTextFile(langPath, 32) & ": " & ep.overview & vbNewLine & vbNewLine & fileCommand.readLineTextFile(langPath, 34) & ": " & ep.guestStars & vbNewLine & fileCommand.readLineTextFile(langPath, 35) & ": " & ep.directors & vbNewLine & fileCommand.readLineTextFile(langPath, 36) & ": " & ep.writers & vbNewLine & fileCommand.readLineTextFile(langPath, 31) & ": " & ep.siteRating & "/" & ep.siteRatingCount
                            formMain.bt_link1.Text = "Link1:" & currentSerie.userLink1
                            formMain.bt_link2.Text = "Link2:" & currentSerie.userLink2
                            formMain.bt_editEpisodePath.Text = fileCommand.readLineTextFile(langPath, 37)
                            ' The open-path caption is language index 38 followed by the episode's
                            ' stored file path.
                            formMain.bt_openEpisodePath.Text = fileCommand.readLineTextFile(langPath, 38) & ep.filePath
                            formMain.bt_episodeImdb.Text = "IMDB:http://www.imdb.com/title/" & ep.imdbId
                            formMain.rtb_episodeComments.Clear()
                            formMain.rtb_episodeComments.Text = ep.comments

                        End If
                    Next
                Else
                    pnl.BorderStyle = BorderStyle.FixedSingle
                End If
            Next
            ' Only the checkbox changes the viewed state. `selectedEpisode` has just been set from
            ' its `Tag`, so the mark routines act on the row that was toggled.
            If sender.name = "cb_viewed" Then
                If sender.checkstate.ToString = "Checked" Then
                    markSeenEp(selectedSerieId, selectedSeason, selectedEpisode)
                Else
                    markUnSeenEp(selectedSerieId, selectedSeason, selectedEpisode)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Marks everything seen, then marks as unseen the unchecked episode and every later one.
    ''' Unchecking S02E03 leaves season 1 and S02E01–E02 seen and marks S02E03 onward and all of
    ''' season 3 and later unseen. Then it saves, reloads and redraws the episode list.
    ''' </summary>
    Sub markUnSeenEp(serieId As String, seasonNumber As String, epNumber As String)

        Dim currentSerie As Serie = getSerie(serieId)
        For Each ep As Episode In currentSerie.episodes
            ep.viewed = "true"
            ' Val reads an episode stored without a number as 0, so it comes before the others.
            If ep.airedSeason = seasonNumber And Val(ep.airedEpisodeNumber) >= Val(epNumber) Then
                ep.viewed = "false"
            End If
            ' A later season is unseen whatever its episode number.
            If Val(ep.airedSeason) > Val(seasonNumber) Then
                ep.viewed = "false"
            End If
        Next

        ' Redrawing uses `selectedSeason`, which the click left unchanged, so the same season's
        ' table is rebuilt with the new checkbox states.
        writeSerieToXml(getSerie(serieId))
        loadSeriesArray()
        bWorker_drawEpisodesList.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' First resets every episode so that season 0 is seen and all others are unseen, then marks as
    ''' seen every episode in list order up to the checked one. It saves, reloads and redraws like
    ''' `markUnSeenEp`.
    ''' </summary>
    Sub markSeenEp(serieId As String, seasonNumber As String, epNumber As String)


        Dim currentSerie As Serie = getSerie(serieId)

        For Each ep As Episode In currentSerie.episodes
            If ep.airedSeason = "0" Then
                ep.viewed = "true"
            Else
                ep.viewed = "false"
            End If
        Next

        ' `CDbl` throws on a non-numeric season. For season "0", only the reset runs, so every
        ' other episode ends up unseen.
        If CDbl(seasonNumber) > 0 Then
            ' Episodes are marked seen in list order up to and including the clicked one, which is
            ' why the exit test comes after the assignment. This means "everything before it" only
            ' when episodes are listed by season and then by episode. For example, checking S02E03
            ' marks all of season 1 and S02E01–E03. An episode without a number reads as 0.
            For Each ep As Episode In currentSerie.episodes
                ep.viewed = "true"
                If ep.airedSeason = seasonNumber And Val(ep.airedEpisodeNumber) = Val(epNumber) Then
                    Exit For
                End If
            Next
        End If

        writeSerieToXml(getSerie(serieId))
        loadSeriesArray()
        bWorker_drawEpisodesList.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Writes an error to the log, each line starting with the current time. Code "0" logs only;
    ''' any other code also shows the message in a message box. `ex` can be an Exception or any
    ''' value `CStr` accepts; for an Exception, the log also gets its full `ToString`.
    ''' </summary>
    Sub showError(erro As String, ex As Object)
        If erro <> "0" Then
            If TypeOf ex Is Exception Then
                writeErrorLog(Now & "- Error: " & erro & vbNewLine & Now & "Exp Message: " & ex.Message & vbNewLine & Now & "Exp details: " & ex.ToString)
                MsgBox(ex.Message)
            Else
                Dim exMessage As String = CStr(ex)
                writeErrorLog(Now & "- Error: " & erro & vbNewLine & Now & "Exp Message: " & exMessage)
                MsgBox(exMessage)
            End If
        Else
            ' The `If` operator evaluates only the chosen branch, so `CStr` is never applied to an
            ' Exception. For example, `showError("0", "Couldn't load image: x")` logs that text
            ' and shows nothing.
            Dim exMessage As String = If(TypeOf ex Is Exception, ex.ToString, CStr(ex))
            writeErrorLog(Now & "- Error: " & erro & vbNewLine & Now & "Exp Message: " & exMessage)
        End If
    End Sub

End Module
