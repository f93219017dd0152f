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
