''' <summary>
''' The main window: the top menu and the series list on the left, the details tabs on the right.
''' The drawing itself is done by the visuals module.
''' </summary>
Public Class formMain
    Private Sub formMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Without a complete config file every colour and text read below would fail.
        If Not checkConfigFile() Then
            showError("1", "The configuration file data\SO2017.cfg is missing or incomplete.")
            Me.Close()
            Exit Sub
        End If
        loadTheme()
        drawTopMenu()
        drawFiltersPanel()
        loadSeriesArray()
        redrawSeriesList()
    End Sub

    ''' <summary>
    ''' Draws the series list again through its worker, with the wait panel shown meanwhile.
    ''' </summary>
    Private Sub redrawSeriesList()
        panel_wait.Show()
        flp_showHide.Visible = False
        flp_rightSide.Hide()
        bWorker_drawSeriesList.RunWorkerAsync()
    End Sub

    Private Sub button_addSerie_Click(sender As Object, e As EventArgs) Handles button_addSerie.Click
        form_addSeries.ShowDialog()
    End Sub

    ''' <summary>
    ''' The worker's completion hides the wait panel again and shows the updated series.
    ''' </summary>
    Private Sub bt_updateDb_Click(sender As Object, e As EventArgs) Handles bt_updateDb.Click
        panel_wait.Show()
        flp_showHide.Hide()
        bWorker_updateDatabase.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' getToken starts the timer; it ticks well inside the token's lifetime of a day.
    ''' </summary>
    Private Sub tmr_refreshToken_Tick(sender As Object, e As EventArgs) Handles tmr_refreshToken.Tick
        apiToken = refreshToken()
    End Sub

    Private Sub button_removeSerie_Click(sender As Object, e As EventArgs) Handles button_removeSerie.Click
        ' With no series selected nothing is deleted.
        If selectedSerieId = "" Then Exit Sub
        My.Computer.FileSystem.DeleteDirectory(Application.StartupPath & "\data\series\" & selectedSerieId, FileIO.DeleteDirectoryOption.DeleteAllContents)
        selectedSerieId = ""
        loadSeriesArray()
        redrawSeriesList()
    End Sub

    Private Sub filterButtons_Click(sender As Object, e As EventArgs) Handles bt_allSeries.Click, bt_archive.Click, bt_toSee.Click
        filterType = If(sender Is bt_allSeries, "all", If(sender Is bt_archive, "archive", "toSee"))
        redrawSeriesList()
    End Sub

    Private Sub bt_filter_Click(sender As Object, e As EventArgs) Handles bt_filter.Click
        filterText = flp_filters.Controls("rtb_filter").Text
        redrawSeriesList()
    End Sub

    Private Sub button_onTop_Click(sender As Object, e As EventArgs) Handles button_onTop.Click
        Me.TopMost = Not Me.TopMost
    End Sub

    ''' <summary>
    ''' Shows or hides the right side with loadTheme's widths, and keeps the choice in config line 25.
    ''' </summary>
    Private Sub button_expandRightSide_Click(sender As Object, e As EventArgs) Handles button_expandRightSide.Click
        expanded = If(expanded = "true", "false", "true")
        flp_rightSide.Visible = (expanded = "true")
        Me.Width = If(expanded = "true", 927, 574)
        writeLineTextFile(fileConfig, 25, expanded)
    End Sub

    Private Sub button_Options_Click(sender As Object, e As EventArgs) Handles button_Options.Click
        formOptions.ShowDialog()
    End Sub

    ''' <summary>
    ''' Saves the serie and loads the list again, as upEp does.
    ''' </summary>
    Private Sub saveSerie(serie As Serie)
        writeSerieToXml(serie)
        loadSeriesArray()
    End Sub

    ''' <summary>
    ''' Hands a link, folder or file to the desktop's opener; an empty one is not opened.
    ''' </summary>
    Private Sub openWithShell(name As String)
        If name = "" Then Exit Sub
        Try
            ' Mono's shell start finds no handler for a link, folder or file here, so on Unix the
            ' desktop's opener is called by name.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Process.Start("xdg-open", """" & name & """")
            Else
                Process.Start(name)
            End If
        Catch ex As Exception
            showError("1", ex)
        End Try
    End Sub

    ' Each handler below changes or opens the selected series or episode; with none selected
    ' getSerie and getEpisode give Nothing and the handler does nothing.

    ''' <summary>
    ''' Click, not CheckedChanged: seriesPanel_Click sets Checked itself on every selection.
    ''' </summary>
    Private Sub cb_serieArchived_Click(sender As Object, e As EventArgs) Handles cb_serieArchived.Click
        Dim serie As Serie = getSerie(selectedSerieId)
        If IsNothing(serie) Then Exit Sub
        serie.arquived = cb_serieArchived.Checked.ToString.ToLower
        saveSerie(serie)
        redrawSeriesList()
    End Sub

    Private Sub rtb_serieComments_Leave(sender As Object, e As EventArgs) Handles rtb_serieComments.Leave
        Dim serie As Serie = getSerie(selectedSerieId)
        If IsNothing(serie) Then Exit Sub
        serie.comments = rtb_serieComments.Text
        saveSerie(serie)
    End Sub

    Private Sub rtb_episodeComments_Leave(sender As Object, e As EventArgs) Handles rtb_episodeComments.Leave
        Dim episode As Episode = getEpisode(selectedSerieId, selectedSeason, selectedEpisode)
        If IsNothing(episode) Then Exit Sub
        episode.comments = rtb_episodeComments.Text
        saveSerie(getSerie(selectedSerieId))
    End Sub

    Private Sub bt_editLink_Click(sender As Object, e As EventArgs) Handles bt_editLink1.Click, bt_editLink2.Click
        Dim serie As Serie = getSerie(selectedSerieId)
        If IsNothing(serie) Then Exit Sub
        Dim first As Boolean = sender Is bt_editLink1
        Dim link As String = InputBox(readLineTextFile(langPath, 19), , If(first, serie.userLink1, serie.userLink2))
        ' InputBox gives "" when cancelled.
        If link = "" Then Exit Sub
        If first Then serie.userLink1 = link Else serie.userLink2 = link
        saveSerie(serie)
        bt_link1.Text = "Link1:" & serie.userLink1
        bt_link2.Text = "Link2:" & serie.userLink2
    End Sub

    Private Sub bt_link_Click(sender As Object, e As EventArgs) Handles bt_link1.Click, bt_link2.Click
        Dim serie As Serie = getSerie(selectedSerieId)
        If Not IsNothing(serie) Then openWithShell(If(sender Is bt_link1, serie.userLink1, serie.userLink2))
    End Sub

    Private Sub bt_editSeriePath_Click(sender As Object, e As EventArgs) Handles bt_editSeriePath.Click
        Dim serie As Serie = getSerie(selectedSerieId)
        If IsNothing(serie) Then Exit Sub
        Dim chooser As New FolderBrowserDialog With {.SelectedPath = serie.seriesPath}
        If chooser.ShowDialog() <> DialogResult.OK Then Exit Sub
        serie.seriesPath = chooser.SelectedPath
        saveSerie(serie)
        bt_openSeriePath.Text = readLineTextFile(langPath, 22) & serie.seriesPath
    End Sub

    Private Sub bt_openSeriePath_Click(sender As Object, e As EventArgs) Handles bt_openSeriePath.Click
        Dim serie As Serie = getSerie(selectedSerieId)
        If Not IsNothing(serie) Then openWithShell(serie.seriesPath)
    End Sub

    Private Sub bt_editEpisodePath_Click(sender As Object, e As EventArgs) Handles bt_editEpisodePath.Click
        Dim episode As Episode = getEpisode(selectedSerieId, selectedSeason, selectedEpisode)
        If IsNothing(episode) Then Exit Sub
        Dim chooser As New OpenFileDialog With {.FileName = episode.filePath}
        If chooser.ShowDialog() <> DialogResult.OK Then Exit Sub
        episode.filePath = chooser.FileName
        saveSerie(getSerie(selectedSerieId))
        bt_openEpisodePath.Text = readLineTextFile(langPath, 38) & episode.filePath
    End Sub

    Private Sub bt_openEpisodePath_Click(sender As Object, e As EventArgs) Handles bt_openEpisodePath.Click
        Dim episode As Episode = getEpisode(selectedSerieId, selectedSeason, selectedEpisode)
        If Not IsNothing(episode) Then openWithShell(episode.filePath)
    End Sub

    ''' <summary>
    ''' The text is "IMDB:" and the page, as seriesPanel_Click and pnl_episodes_Click write it.
    ''' </summary>
    Private Sub bt_imdb_Click(sender As Object, e As EventArgs) Handles bt_serieImdb.Click, bt_episodeImdb.Click
        If sender.Text.StartsWith("IMDB:http") Then openWithShell(sender.Text.Substring(5))
    End Sub
End Class

''' <summary>
''' The visuals module hides the filter bar, season bar and lists by setting their Height to 0. Under
''' Mono a window set to zero size keeps its last size on the X server, and a resize event that
''' arrives later brings that height back; this panel keeps a height of 0 until a new one is set.
''' </summary>
Public Class ZeroHeightFlowLayoutPanel
    Inherits FlowLayoutPanel

    Private zeroHeight As Boolean

    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
        If (specified And BoundsSpecified.Height) <> 0 Then zeroHeight = (height = 0)
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        If zeroHeight AndAlso Height <> 0 Then
            Height = 0
        Else
            MyBase.OnSizeChanged(e)
        End If
    End Sub
End Class
