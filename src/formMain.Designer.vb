<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.flp_leftSide = New System.Windows.Forms.FlowLayoutPanel()
        Me.flp_topMenu = New System.Windows.Forms.FlowLayoutPanel()
        Me.button_addSerie = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.button_removeSerie = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.bt_updateDb = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.button_Options = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.button_onTop = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.button_expandRightSide = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.panel_wait = New System.Windows.Forms.Panel()
        Me.lbl_wait = New System.Windows.Forms.Label()
        Me.prg_wait = New System.Windows.Forms.ProgressBar()
        Me.flp_showHide = New System.Windows.Forms.FlowLayoutPanel()
        Me.flp_filters = New ZeroHeightFlowLayoutPanel()
        Me.bt_allSeries = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.bt_archive = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.bt_toSee = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.bt_filter = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.flp_seasons = New ZeroHeightFlowLayoutPanel()
        Me.flp_seriesList = New ZeroHeightFlowLayoutPanel()
        Me.flp_episodesList = New ZeroHeightFlowLayoutPanel()
        Me.flp_rightSide = New System.Windows.Forms.FlowLayoutPanel()
        Me.flp_backMostRightside = New System.Windows.Forms.FlowLayoutPanel()
        Me.tab_main = New System.Windows.Forms.TabControl()
        Me.tab_series = New System.Windows.Forms.TabPage()
        Me.tab_seriesExpanded = New System.Windows.Forms.TabControl()
        Me.tab_SeriesDetails = New System.Windows.Forms.TabPage()
        Me.pb_seriesDetailsBanner = New System.Windows.Forms.PictureBox()
        Me.rtb_serieDetails = New System.Windows.Forms.RichTextBox()
        Me.bt_link1 = New System.Windows.Forms.Label()
        Me.bt_editLink1 = New System.Windows.Forms.Label()
        Me.bt_link2 = New System.Windows.Forms.Label()
        Me.bt_editLink2 = New System.Windows.Forms.Label()
        Me.bt_openSeriePath = New System.Windows.Forms.Label()
        Me.bt_editSeriePath = New System.Windows.Forms.Label()
        Me.bt_serieImdb = New System.Windows.Forms.Label()
        Me.bt_serieSubtitle = New System.Windows.Forms.Label()
        Me.cb_serieSubtitles = New System.Windows.Forms.ComboBox()
        Me.cb_serieArchived = New System.Windows.Forms.CheckBox()
        Me.rtb_serieComments = New System.Windows.Forms.RichTextBox()
        Me.tab_episodes = New System.Windows.Forms.TabPage()
        Me.pb_episodeBanner = New System.Windows.Forms.PictureBox()
        Me.rtb_episodeDetails = New System.Windows.Forms.RichTextBox()
        Me.bt_episodeImdb = New System.Windows.Forms.Label()
        Me.bt_openEpisodePath = New System.Windows.Forms.Label()
        Me.bt_editEpisodePath = New System.Windows.Forms.Label()
        Me.rtb_episodeComments = New System.Windows.Forms.RichTextBox()
        Me.tmr_refreshToken = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'flp_leftSide
        '
        Me.flp_leftSide.Controls.Add(Me.flp_topMenu)
        Me.flp_leftSide.Controls.Add(Me.panel_wait)
        Me.flp_leftSide.Controls.Add(Me.flp_showHide)
        Me.flp_leftSide.Location = New System.Drawing.Point(0, 0)
        Me.flp_leftSide.Margin = New System.Windows.Forms.Padding(0)
        Me.flp_leftSide.Name = "flp_leftSide"
        Me.flp_leftSide.Size = New System.Drawing.Size(558, 625)
        Me.flp_leftSide.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flp_leftSide.WrapContents = False
        '
        'flp_topMenu
        '
        Me.flp_topMenu.Controls.Add(Me.button_addSerie)
        Me.flp_topMenu.Controls.Add(Me.button_removeSerie)
        Me.flp_topMenu.Controls.Add(Me.bt_updateDb)
        Me.flp_topMenu.Controls.Add(Me.button_Options)
        Me.flp_topMenu.Controls.Add(Me.button_onTop)
        Me.flp_topMenu.Controls.Add(Me.button_expandRightSide)
        Me.flp_topMenu.Location = New System.Drawing.Point(0, 0)
        Me.flp_topMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.flp_topMenu.Name = "flp_topMenu"
        Me.flp_topMenu.Size = New System.Drawing.Size(555, 45)
        '
        'button_addSerie
        '
        Me.button_addSerie.Location = New System.Drawing.Point(3, 3)
        Me.button_addSerie.Name = "button_addSerie"
        Me.button_addSerie.Size = New System.Drawing.Size(120, 38)
        '
        'button_removeSerie
        '
        Me.button_removeSerie.Location = New System.Drawing.Point(129, 3)
        Me.button_removeSerie.Name = "button_removeSerie"
        Me.button_removeSerie.Size = New System.Drawing.Size(130, 38)
        '
        'bt_updateDb
        '
        Me.bt_updateDb.Location = New System.Drawing.Point(265, 3)
        Me.bt_updateDb.Name = "bt_updateDb"
        Me.bt_updateDb.Size = New System.Drawing.Size(105, 38)
        '
        'button_Options
        '
        Me.button_Options.Location = New System.Drawing.Point(376, 3)
        Me.button_Options.Name = "button_Options"
        Me.button_Options.Size = New System.Drawing.Size(85, 38)
        '
        'button_onTop
        '
        Me.button_onTop.Location = New System.Drawing.Point(467, 3)
        Me.button_onTop.Name = "button_onTop"
        Me.button_onTop.Size = New System.Drawing.Size(38, 38)
        '
        'button_expandRightSide
        '
        Me.button_expandRightSide.Location = New System.Drawing.Point(511, 3)
        Me.button_expandRightSide.Name = "button_expandRightSide"
        Me.button_expandRightSide.Size = New System.Drawing.Size(38, 38)
        '
        'panel_wait
        '
        Me.panel_wait.Controls.Add(Me.lbl_wait)
        Me.panel_wait.Controls.Add(Me.prg_wait)
        Me.panel_wait.Location = New System.Drawing.Point(0, 45)
        Me.panel_wait.Margin = New System.Windows.Forms.Padding(0)
        Me.panel_wait.Name = "panel_wait"
        Me.panel_wait.Size = New System.Drawing.Size(555, 60)
        '
        'lbl_wait
        '
        Me.lbl_wait.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_wait.Location = New System.Drawing.Point(10, 8)
        Me.lbl_wait.Name = "lbl_wait"
        Me.lbl_wait.Size = New System.Drawing.Size(530, 18)
        '
        'prg_wait
        '
        Me.prg_wait.Location = New System.Drawing.Point(10, 30)
        Me.prg_wait.Name = "prg_wait"
        Me.prg_wait.Size = New System.Drawing.Size(530, 20)
        '
        'flp_showHide
        '
        Me.flp_showHide.Controls.Add(Me.flp_filters)
        Me.flp_showHide.Controls.Add(Me.flp_seasons)
        Me.flp_showHide.Controls.Add(Me.flp_seriesList)
        Me.flp_showHide.Controls.Add(Me.flp_episodesList)
        Me.flp_showHide.Location = New System.Drawing.Point(0, 105)
        Me.flp_showHide.Margin = New System.Windows.Forms.Padding(0)
        Me.flp_showHide.Name = "flp_showHide"
        Me.flp_showHide.Size = New System.Drawing.Size(555, 580)
        Me.flp_showHide.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flp_showHide.WrapContents = False
        '
        'flp_filters
        '
        Me.flp_filters.Controls.Add(Me.bt_allSeries)
        Me.flp_filters.Controls.Add(Me.bt_archive)
        Me.flp_filters.Controls.Add(Me.bt_toSee)
        Me.flp_filters.Controls.Add(Me.bt_filter)
        Me.flp_filters.Location = New System.Drawing.Point(0, 0)
        Me.flp_filters.Margin = New System.Windows.Forms.Padding(0)
        Me.flp_filters.Name = "flp_filters"
        Me.flp_filters.Size = New System.Drawing.Size(555, 30)
        '
        'bt_allSeries
        '
        Me.bt_allSeries.Location = New System.Drawing.Point(3, 3)
        Me.bt_allSeries.Name = "bt_allSeries"
        Me.bt_allSeries.Size = New System.Drawing.Size(110, 25)
        '
        'bt_archive
        '
        Me.bt_archive.Location = New System.Drawing.Point(119, 3)
        Me.bt_archive.Name = "bt_archive"
        Me.bt_archive.Size = New System.Drawing.Size(110, 25)
        '
        'bt_toSee
        '
        Me.bt_toSee.Location = New System.Drawing.Point(235, 3)
        Me.bt_toSee.Name = "bt_toSee"
        Me.bt_toSee.Size = New System.Drawing.Size(110, 25)
        '
        'bt_filter
        '
        Me.bt_filter.Location = New System.Drawing.Point(351, 3)
        Me.bt_filter.Name = "bt_filter"
        Me.bt_filter.Size = New System.Drawing.Size(40, 25)
        '
        'flp_seasons
        '
        Me.flp_seasons.Location = New System.Drawing.Point(0, 30)
        Me.flp_seasons.Margin = New System.Windows.Forms.Padding(0)
        Me.flp_seasons.Name = "flp_seasons"
        Me.flp_seasons.Size = New System.Drawing.Size(555, 0)
        '
        'flp_seriesList
        '
        Me.flp_seriesList.Location = New System.Drawing.Point(0, 30)
        Me.flp_seriesList.Margin = New System.Windows.Forms.Padding(0)
        Me.flp_seriesList.Name = "flp_seriesList"
        Me.flp_seriesList.Size = New System.Drawing.Size(555, 530)
        Me.flp_seriesList.AutoScroll = True
        '
        'flp_episodesList
        '
        Me.flp_episodesList.Location = New System.Drawing.Point(0, 560)
        Me.flp_episodesList.Margin = New System.Windows.Forms.Padding(0)
        Me.flp_episodesList.Name = "flp_episodesList"
        Me.flp_episodesList.Size = New System.Drawing.Size(555, 0)
        Me.flp_episodesList.AutoScroll = True
        '
        'flp_rightSide
        '
        Me.flp_rightSide.Controls.Add(Me.flp_backMostRightside)
        Me.flp_rightSide.Location = New System.Drawing.Point(558, 0)
        Me.flp_rightSide.Margin = New System.Windows.Forms.Padding(0)
        Me.flp_rightSide.Name = "flp_rightSide"
        Me.flp_rightSide.Size = New System.Drawing.Size(353, 625)
        '
        'flp_backMostRightside
        '
        Me.flp_backMostRightside.Controls.Add(Me.tab_main)
        Me.flp_backMostRightside.Location = New System.Drawing.Point(0, 0)
        Me.flp_backMostRightside.Margin = New System.Windows.Forms.Padding(0)
        Me.flp_backMostRightside.Name = "flp_backMostRightside"
        Me.flp_backMostRightside.Size = New System.Drawing.Size(350, 620)
        '
        'tab_main
        '
        Me.tab_main.Controls.Add(Me.tab_series)
        Me.tab_main.Controls.Add(Me.tab_episodes)
        Me.tab_main.Location = New System.Drawing.Point(0, 0)
        Me.tab_main.Name = "tab_main"
        Me.tab_main.Size = New System.Drawing.Size(345, 615)
        '
        'tab_series
        '
        Me.tab_series.Controls.Add(Me.tab_seriesExpanded)
        Me.tab_series.Location = New System.Drawing.Point(4, 22)
        Me.tab_series.Name = "tab_series"
        Me.tab_series.Size = New System.Drawing.Size(337, 589)
        Me.tab_series.Text = "Series"
        '
        'tab_seriesExpanded
        '
        Me.tab_seriesExpanded.Controls.Add(Me.tab_SeriesDetails)
        Me.tab_seriesExpanded.Location = New System.Drawing.Point(0, 0)
        Me.tab_seriesExpanded.Name = "tab_seriesExpanded"
        Me.tab_seriesExpanded.Size = New System.Drawing.Size(337, 589)
        '
        'tab_SeriesDetails
        '
        Me.tab_SeriesDetails.Controls.Add(Me.pb_seriesDetailsBanner)
        Me.tab_SeriesDetails.Controls.Add(Me.rtb_serieDetails)
        Me.tab_SeriesDetails.Controls.Add(Me.bt_link1)
        Me.tab_SeriesDetails.Controls.Add(Me.bt_editLink1)
        Me.tab_SeriesDetails.Controls.Add(Me.bt_link2)
        Me.tab_SeriesDetails.Controls.Add(Me.bt_editLink2)
        Me.tab_SeriesDetails.Controls.Add(Me.bt_openSeriePath)
        Me.tab_SeriesDetails.Controls.Add(Me.bt_editSeriePath)
        Me.tab_SeriesDetails.Controls.Add(Me.bt_serieImdb)
        Me.tab_SeriesDetails.Controls.Add(Me.bt_serieSubtitle)
        Me.tab_SeriesDetails.Controls.Add(Me.cb_serieSubtitles)
        Me.tab_SeriesDetails.Controls.Add(Me.cb_serieArchived)
        Me.tab_SeriesDetails.Controls.Add(Me.rtb_serieComments)
        Me.tab_SeriesDetails.Location = New System.Drawing.Point(4, 22)
        Me.tab_SeriesDetails.Name = "tab_SeriesDetails"
        Me.tab_SeriesDetails.Size = New System.Drawing.Size(329, 563)
        Me.tab_SeriesDetails.Text = "Details"
        '
        'pb_seriesDetailsBanner
        '
        Me.pb_seriesDetailsBanner.Location = New System.Drawing.Point(2, 2)
        Me.pb_seriesDetailsBanner.Name = "pb_seriesDetailsBanner"
        Me.pb_seriesDetailsBanner.Size = New System.Drawing.Size(325, 60)
        Me.pb_seriesDetailsBanner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'rtb_serieDetails
        '
        Me.rtb_serieDetails.Location = New System.Drawing.Point(2, 65)
        Me.rtb_serieDetails.Name = "rtb_serieDetails"
        Me.rtb_serieDetails.Size = New System.Drawing.Size(325, 215)
        Me.rtb_serieDetails.ReadOnly = True
        '
        'bt_link1
        '
        Me.bt_link1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_link1.Location = New System.Drawing.Point(2, 285)
        Me.bt_link1.Name = "bt_link1"
        Me.bt_link1.Size = New System.Drawing.Size(250, 20)
        '
        'bt_editLink1
        '
        Me.bt_editLink1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_editLink1.Location = New System.Drawing.Point(256, 285)
        Me.bt_editLink1.Name = "bt_editLink1"
        Me.bt_editLink1.Size = New System.Drawing.Size(71, 42)
        '
        'bt_link2
        '
        Me.bt_link2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_link2.Location = New System.Drawing.Point(2, 307)
        Me.bt_link2.Name = "bt_link2"
        Me.bt_link2.Size = New System.Drawing.Size(250, 20)
        '
        'bt_editLink2
        '
        Me.bt_editLink2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_editLink2.Location = New System.Drawing.Point(256, 330)
        Me.bt_editLink2.Name = "bt_editLink2"
        Me.bt_editLink2.Size = New System.Drawing.Size(71, 20)
        '
        'bt_openSeriePath
        '
        Me.bt_openSeriePath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_openSeriePath.Location = New System.Drawing.Point(2, 353)
        Me.bt_openSeriePath.Name = "bt_openSeriePath"
        Me.bt_openSeriePath.Size = New System.Drawing.Size(250, 20)
        '
        'bt_editSeriePath
        '
        Me.bt_editSeriePath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_editSeriePath.Location = New System.Drawing.Point(256, 353)
        Me.bt_editSeriePath.Name = "bt_editSeriePath"
        Me.bt_editSeriePath.Size = New System.Drawing.Size(71, 20)
        '
        'bt_serieImdb
        '
        Me.bt_serieImdb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_serieImdb.Location = New System.Drawing.Point(2, 376)
        Me.bt_serieImdb.Name = "bt_serieImdb"
        Me.bt_serieImdb.Size = New System.Drawing.Size(325, 20)
        '
        'bt_serieSubtitle
        '
        Me.bt_serieSubtitle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_serieSubtitle.Location = New System.Drawing.Point(2, 400)
        Me.bt_serieSubtitle.Name = "bt_serieSubtitle"
        Me.bt_serieSubtitle.Size = New System.Drawing.Size(100, 21)
        '
        'cb_serieSubtitles
        '
        Me.cb_serieSubtitles.Location = New System.Drawing.Point(106, 400)
        Me.cb_serieSubtitles.Name = "cb_serieSubtitles"
        Me.cb_serieSubtitles.Size = New System.Drawing.Size(120, 21)
        '
        'cb_serieArchived
        '
        Me.cb_serieArchived.Location = New System.Drawing.Point(232, 400)
        Me.cb_serieArchived.Name = "cb_serieArchived"
        Me.cb_serieArchived.Size = New System.Drawing.Size(95, 21)
        Me.cb_serieArchived.Text = "Archived"
        '
        'rtb_serieComments
        '
        Me.rtb_serieComments.Location = New System.Drawing.Point(2, 425)
        Me.rtb_serieComments.Name = "rtb_serieComments"
        Me.rtb_serieComments.Size = New System.Drawing.Size(325, 135)
        '
        'tab_episodes
        '
        Me.tab_episodes.Controls.Add(Me.pb_episodeBanner)
        Me.tab_episodes.Controls.Add(Me.rtb_episodeDetails)
        Me.tab_episodes.Controls.Add(Me.bt_episodeImdb)
        Me.tab_episodes.Controls.Add(Me.bt_openEpisodePath)
        Me.tab_episodes.Controls.Add(Me.bt_editEpisodePath)
        Me.tab_episodes.Controls.Add(Me.rtb_episodeComments)
        Me.tab_episodes.Location = New System.Drawing.Point(4, 22)
        Me.tab_episodes.Name = "tab_episodes"
        Me.tab_episodes.Size = New System.Drawing.Size(337, 589)
        Me.tab_episodes.Text = "Episode"
        '
        'pb_episodeBanner
        '
        Me.pb_episodeBanner.Location = New System.Drawing.Point(6, 6)
        Me.pb_episodeBanner.Name = "pb_episodeBanner"
        Me.pb_episodeBanner.Size = New System.Drawing.Size(325, 100)
        Me.pb_episodeBanner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'rtb_episodeDetails
        '
        Me.rtb_episodeDetails.Location = New System.Drawing.Point(6, 110)
        Me.rtb_episodeDetails.Name = "rtb_episodeDetails"
        Me.rtb_episodeDetails.Size = New System.Drawing.Size(325, 250)
        Me.rtb_episodeDetails.ReadOnly = True
        '
        'bt_episodeImdb
        '
        Me.bt_episodeImdb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_episodeImdb.Location = New System.Drawing.Point(6, 365)
        Me.bt_episodeImdb.Name = "bt_episodeImdb"
        Me.bt_episodeImdb.Size = New System.Drawing.Size(325, 20)
        '
        'bt_openEpisodePath
        '
        Me.bt_openEpisodePath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_openEpisodePath.Location = New System.Drawing.Point(6, 390)
        Me.bt_openEpisodePath.Name = "bt_openEpisodePath"
        Me.bt_openEpisodePath.Size = New System.Drawing.Size(250, 20)
        '
        'bt_editEpisodePath
        '
        Me.bt_editEpisodePath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_editEpisodePath.Location = New System.Drawing.Point(260, 390)
        Me.bt_editEpisodePath.Name = "bt_editEpisodePath"
        Me.bt_editEpisodePath.Size = New System.Drawing.Size(71, 20)
        '
        'rtb_episodeComments
        '
        Me.rtb_episodeComments.Location = New System.Drawing.Point(6, 415)
        Me.rtb_episodeComments.Name = "rtb_episodeComments"
        Me.rtb_episodeComments.Size = New System.Drawing.Size(325, 165)
        '
        'tmr_refreshToken
        '
        Me.tmr_refreshToken.Interval = 43200000
        '
        'formMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(911, 625)
        Me.Controls.Add(Me.flp_leftSide)
        Me.Controls.Add(Me.flp_rightSide)
        Me.Name = "formMain"
        Me.Text = "SO 2017"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flp_leftSide As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flp_topMenu As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents button_addSerie As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents button_removeSerie As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents bt_updateDb As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents button_Options As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents button_onTop As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents button_expandRightSide As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents panel_wait As System.Windows.Forms.Panel
    Friend WithEvents lbl_wait As System.Windows.Forms.Label
    Friend WithEvents prg_wait As System.Windows.Forms.ProgressBar
    Friend WithEvents flp_showHide As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flp_filters As ZeroHeightFlowLayoutPanel
    Friend WithEvents bt_allSeries As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents bt_archive As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents bt_toSee As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents bt_filter As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents flp_seasons As ZeroHeightFlowLayoutPanel
    Friend WithEvents flp_seriesList As ZeroHeightFlowLayoutPanel
    Friend WithEvents flp_episodesList As ZeroHeightFlowLayoutPanel
    Friend WithEvents flp_rightSide As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flp_backMostRightside As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tab_main As System.Windows.Forms.TabControl
    Friend WithEvents tab_series As System.Windows.Forms.TabPage
    Friend WithEvents tab_seriesExpanded As System.Windows.Forms.TabControl
    Friend WithEvents tab_SeriesDetails As System.Windows.Forms.TabPage
    Friend WithEvents pb_seriesDetailsBanner As System.Windows.Forms.PictureBox
    Friend WithEvents rtb_serieDetails As System.Windows.Forms.RichTextBox
    Friend WithEvents bt_link1 As System.Windows.Forms.Label
    Friend WithEvents bt_editLink1 As System.Windows.Forms.Label
    Friend WithEvents bt_link2 As System.Windows.Forms.Label
    Friend WithEvents bt_editLink2 As System.Windows.Forms.Label
    Friend WithEvents bt_openSeriePath As System.Windows.Forms.Label
    Friend WithEvents bt_editSeriePath As System.Windows.Forms.Label
    Friend WithEvents bt_serieImdb As System.Windows.Forms.Label
    Friend WithEvents bt_serieSubtitle As System.Windows.Forms.Label
    Friend WithEvents cb_serieSubtitles As System.Windows.Forms.ComboBox
    Friend WithEvents cb_serieArchived As System.Windows.Forms.CheckBox
    Friend WithEvents rtb_serieComments As System.Windows.Forms.RichTextBox
    Friend WithEvents tab_episodes As System.Windows.Forms.TabPage
    Friend WithEvents pb_episodeBanner As System.Windows.Forms.PictureBox
    Friend WithEvents rtb_episodeDetails As System.Windows.Forms.RichTextBox
    Friend WithEvents bt_episodeImdb As System.Windows.Forms.Label
    Friend WithEvents bt_openEpisodePath As System.Windows.Forms.Label
    Friend WithEvents bt_editEpisodePath As System.Windows.Forms.Label
    Friend WithEvents rtb_episodeComments As System.Windows.Forms.RichTextBox
    Friend WithEvents tmr_refreshToken As System.Windows.Forms.Timer
End Class
