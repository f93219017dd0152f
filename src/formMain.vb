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

    Private Sub button_removeSerie_Click(sender As Object, e As EventArgs) Handles button_removeSerie.Click
        ' With no series selected nothing is deleted.
        If selectedSerieId = "" Then Exit Sub
        My.Computer.FileSystem.DeleteDirectory(Application.StartupPath & "\data\series\" & selectedSerieId, FileIO.DeleteDirectoryOption.DeleteAllContents)
        selectedSerieId = ""
        loadSeriesArray()
        redrawSeriesList()
    End Sub

    Private Sub filterButtons_Click(sender As Object, e As EventArgs) Handles bt_allSeries.Click, bt_archive.Click, bt_toSee.Click
        sortType = If(sender Is bt_allSeries, "all", If(sender Is bt_archive, "archive", "toSee"))
        redrawSeriesList()
    End Sub

    Private Sub bt_filter_Click(sender As Object, e As EventArgs) Handles bt_filter.Click
        sortText = flp_filters.Controls("rtb_filter").Text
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
