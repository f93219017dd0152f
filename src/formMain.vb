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
        panel_wait.Show()
        flp_showHide.Visible = False
        bWorker_drawSeriesList.RunWorkerAsync()
    End Sub
End Class
