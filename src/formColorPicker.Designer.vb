<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formColorPicker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formColorPicker))
        Me.lbl_topMenuActiveColor = New System.Windows.Forms.Label()
        Me.lbl_topMenuOnHoverTextColor = New System.Windows.Forms.Label()
        Me.lbl_topMenuOnHoverColor = New System.Windows.Forms.Label()
        Me.lbl_topMenuTextColor = New System.Windows.Forms.Label()
        Me.lbl_filtersActiveColor = New System.Windows.Forms.Label()
        Me.lbl_filtersOnHoverTextColor = New System.Windows.Forms.Label()
        Me.lbl_FiltersOnHoverColor = New System.Windows.Forms.Label()
        Me.lbl_filtersTextColor = New System.Windows.Forms.Label()
        Me.lbl_serieTodayNormalColor = New System.Windows.Forms.Label()
        Me.lbl_serieLabelEndedNormalColor = New System.Windows.Forms.Label()
        Me.lbl_serieLabelNormalColor = New System.Windows.Forms.Label()
        Me.lbl_serieBtOnHoverColor = New System.Windows.Forms.Label()
        Me.lbl_serieBtOnHoverTextColor = New System.Windows.Forms.Label()
        Me.lbl_serieBtActiveColor = New System.Windows.Forms.Label()
        Me.lbl_tabbuttontextColor = New System.Windows.Forms.Label()
        Me.lbl_tabbuttonNormalColor = New System.Windows.Forms.Label()
        Me.lbl_tabbuttonOnHoverColor = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbl_leftNrightSidePanels = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lbl_ListNormalColor = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lbl_panel_serieNormalColor = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lbl_filtersNormalColor = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbl_topMenuNormalColor = New System.Windows.Forms.Label()
        Me.cpicker = New System.Windows.Forms.ColorDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_topMenuActiveColor
        '
        Me.lbl_topMenuActiveColor.AutoSize = True
        Me.lbl_topMenuActiveColor.Location = New System.Drawing.Point(13, 28)
        Me.lbl_topMenuActiveColor.Name = "lbl_topMenuActiveColor"
        Me.lbl_topMenuActiveColor.Size = New System.Drawing.Size(103, 13)
        Me.lbl_topMenuActiveColor.TabIndex = 0
        Me.lbl_topMenuActiveColor.Text = "topMenuActiveColor"
        '
        'lbl_topMenuOnHoverTextColor
        '
        Me.lbl_topMenuOnHoverTextColor.AutoSize = True
        Me.lbl_topMenuOnHoverTextColor.Location = New System.Drawing.Point(13, 48)
        Me.lbl_topMenuOnHoverTextColor.Name = "lbl_topMenuOnHoverTextColor"
        Me.lbl_topMenuOnHoverTextColor.Size = New System.Drawing.Size(137, 13)
        Me.lbl_topMenuOnHoverTextColor.TabIndex = 1
        Me.lbl_topMenuOnHoverTextColor.Text = "topMenuOnHoverTextColor"
        '
        'lbl_topMenuOnHoverColor
        '
        Me.lbl_topMenuOnHoverColor.AutoSize = True
        Me.lbl_topMenuOnHoverColor.Location = New System.Drawing.Point(134, 28)
        Me.lbl_topMenuOnHoverColor.Name = "lbl_topMenuOnHoverColor"
        Me.lbl_topMenuOnHoverColor.Size = New System.Drawing.Size(116, 13)
        Me.lbl_topMenuOnHoverColor.TabIndex = 2
        Me.lbl_topMenuOnHoverColor.Text = "topMenuOnHoverColor"
        '
        'lbl_topMenuTextColor
        '
        Me.lbl_topMenuTextColor.AutoSize = True
        Me.lbl_topMenuTextColor.Location = New System.Drawing.Point(156, 48)
        Me.lbl_topMenuTextColor.Name = "lbl_topMenuTextColor"
        Me.lbl_topMenuTextColor.Size = New System.Drawing.Size(94, 13)
        Me.lbl_topMenuTextColor.TabIndex = 3
        Me.lbl_topMenuTextColor.Text = "topMenuTextColor"
        '
        'lbl_filtersActiveColor
        '
        Me.lbl_filtersActiveColor.AutoSize = True
        Me.lbl_filtersActiveColor.Location = New System.Drawing.Point(3, 28)
        Me.lbl_filtersActiveColor.Name = "lbl_filtersActiveColor"
        Me.lbl_filtersActiveColor.Size = New System.Drawing.Size(88, 13)
        Me.lbl_filtersActiveColor.TabIndex = 0
        Me.lbl_filtersActiveColor.Text = "FiltersActiveColor"
        '
        'lbl_filtersOnHoverTextColor
        '
        Me.lbl_filtersOnHoverTextColor.AutoSize = True
        Me.lbl_filtersOnHoverTextColor.Location = New System.Drawing.Point(3, 48)
        Me.lbl_filtersOnHoverTextColor.Name = "lbl_filtersOnHoverTextColor"
        Me.lbl_filtersOnHoverTextColor.Size = New System.Drawing.Size(125, 13)
        Me.lbl_filtersOnHoverTextColor.TabIndex = 1
        Me.lbl_filtersOnHoverTextColor.Text = "FiltersOnHoverTextColor "
        '
        'lbl_FiltersOnHoverColor
        '
        Me.lbl_FiltersOnHoverColor.AutoSize = True
        Me.lbl_FiltersOnHoverColor.Location = New System.Drawing.Point(124, 28)
        Me.lbl_FiltersOnHoverColor.Name = "lbl_FiltersOnHoverColor"
        Me.lbl_FiltersOnHoverColor.Size = New System.Drawing.Size(101, 13)
        Me.lbl_FiltersOnHoverColor.TabIndex = 2
        Me.lbl_FiltersOnHoverColor.Text = "FiltersOnHoverColor"
        '
        'lbl_filtersTextColor
        '
        Me.lbl_filtersTextColor.AutoSize = True
        Me.lbl_filtersTextColor.Location = New System.Drawing.Point(146, 48)
        Me.lbl_filtersTextColor.Name = "lbl_filtersTextColor"
        Me.lbl_filtersTextColor.Size = New System.Drawing.Size(76, 13)
        Me.lbl_filtersTextColor.TabIndex = 3
        Me.lbl_filtersTextColor.Text = "filtersTextColor"
        '
        'lbl_serieTodayNormalColor
        '
        Me.lbl_serieTodayNormalColor.AutoSize = True
        Me.lbl_serieTodayNormalColor.Location = New System.Drawing.Point(12, 82)
        Me.lbl_serieTodayNormalColor.Name = "lbl_serieTodayNormalColor"
        Me.lbl_serieTodayNormalColor.Size = New System.Drawing.Size(116, 13)
        Me.lbl_serieTodayNormalColor.TabIndex = 5
        Me.lbl_serieTodayNormalColor.Text = "serieTodayNormalColor"
        '
        'lbl_serieLabelEndedNormalColor
        '
        Me.lbl_serieLabelEndedNormalColor.AutoSize = True
        Me.lbl_serieLabelEndedNormalColor.Location = New System.Drawing.Point(11, 103)
        Me.lbl_serieLabelEndedNormalColor.Name = "lbl_serieLabelEndedNormalColor"
        Me.lbl_serieLabelEndedNormalColor.Size = New System.Drawing.Size(143, 13)
        Me.lbl_serieLabelEndedNormalColor.TabIndex = 6
        Me.lbl_serieLabelEndedNormalColor.Text = "serieLabelEndedNormalColor"
        '
        'lbl_serieLabelNormalColor
        '
        Me.lbl_serieLabelNormalColor.AutoSize = True
        Me.lbl_serieLabelNormalColor.Location = New System.Drawing.Point(12, 62)
        Me.lbl_serieLabelNormalColor.Name = "lbl_serieLabelNormalColor"
        Me.lbl_serieLabelNormalColor.Size = New System.Drawing.Size(112, 13)
        Me.lbl_serieLabelNormalColor.TabIndex = 4
        Me.lbl_serieLabelNormalColor.Text = "serieLabelNormalColor"
        '
        'lbl_serieBtOnHoverColor
        '
        Me.lbl_serieBtOnHoverColor.AutoSize = True
        Me.lbl_serieBtOnHoverColor.Location = New System.Drawing.Point(12, 158)
        Me.lbl_serieBtOnHoverColor.Name = "lbl_serieBtOnHoverColor"
        Me.lbl_serieBtOnHoverColor.Size = New System.Drawing.Size(106, 13)
        Me.lbl_serieBtOnHoverColor.TabIndex = 9
        Me.lbl_serieBtOnHoverColor.Text = "serieBtOnHoverColor"
        '
        'lbl_serieBtOnHoverTextColor
        '
        Me.lbl_serieBtOnHoverTextColor.AutoSize = True
        Me.lbl_serieBtOnHoverTextColor.Location = New System.Drawing.Point(11, 179)
        Me.lbl_serieBtOnHoverTextColor.Name = "lbl_serieBtOnHoverTextColor"
        Me.lbl_serieBtOnHoverTextColor.Size = New System.Drawing.Size(127, 13)
        Me.lbl_serieBtOnHoverTextColor.TabIndex = 10
        Me.lbl_serieBtOnHoverTextColor.Text = "serieBtOnHoverTextColor"
        '
        'lbl_serieBtActiveColor
        '
        Me.lbl_serieBtActiveColor.AutoSize = True
        Me.lbl_serieBtActiveColor.Location = New System.Drawing.Point(11, 138)
        Me.lbl_serieBtActiveColor.Name = "lbl_serieBtActiveColor"
        Me.lbl_serieBtActiveColor.Size = New System.Drawing.Size(96, 13)
        Me.lbl_serieBtActiveColor.TabIndex = 8
        Me.lbl_serieBtActiveColor.Text = "serieBtActiveColor "
        '
        'lbl_tabbuttontextColor
        '
        Me.lbl_tabbuttontextColor.AutoSize = True
        Me.lbl_tabbuttontextColor.Location = New System.Drawing.Point(12, 28)
        Me.lbl_tabbuttontextColor.Name = "lbl_tabbuttontextColor"
        Me.lbl_tabbuttontextColor.Size = New System.Drawing.Size(82, 13)
        Me.lbl_tabbuttontextColor.TabIndex = 0
        Me.lbl_tabbuttontextColor.Text = "buttonTextColor"
        '
        'lbl_tabbuttonNormalColor
        '
        Me.lbl_tabbuttonNormalColor.AutoSize = True
        Me.lbl_tabbuttonNormalColor.Location = New System.Drawing.Point(12, 54)
        Me.lbl_tabbuttonNormalColor.Name = "lbl_tabbuttonNormalColor"
        Me.lbl_tabbuttonNormalColor.Size = New System.Drawing.Size(94, 13)
        Me.lbl_tabbuttonNormalColor.TabIndex = 1
        Me.lbl_tabbuttonNormalColor.Text = "buttonNormalColor"
        '
        'lbl_tabbuttonOnHoverColor
        '
        Me.lbl_tabbuttonOnHoverColor.AutoSize = True
        Me.lbl_tabbuttonOnHoverColor.Location = New System.Drawing.Point(12, 80)
        Me.lbl_tabbuttonOnHoverColor.Name = "lbl_tabbuttonOnHoverColor"
        Me.lbl_tabbuttonOnHoverColor.Size = New System.Drawing.Size(107, 13)
        Me.lbl_tabbuttonOnHoverColor.TabIndex = 3
        Me.lbl_tabbuttonOnHoverColor.Text = "buttonOnHoverColor "
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbl_leftNrightSidePanels)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(487, 457)
        Me.Panel1.TabIndex = 7
        '
        'lbl_leftNrightSidePanels
        '
        Me.lbl_leftNrightSidePanels.AutoSize = True
        Me.lbl_leftNrightSidePanels.Location = New System.Drawing.Point(144, 7)
        Me.lbl_leftNrightSidePanels.Name = "lbl_leftNrightSidePanels"
        Me.lbl_leftNrightSidePanels.Size = New System.Drawing.Size(93, 13)
        Me.lbl_leftNrightSidePanels.TabIndex = 4
        Me.lbl_leftNrightSidePanels.Text = "GeneralBackColor"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.lbl_tabbuttonOnHoverColor)
        Me.Panel6.Controls.Add(Me.lbl_tabbuttontextColor)
        Me.Panel6.Controls.Add(Me.lbl_tabbuttonNormalColor)
        Me.Panel6.Location = New System.Drawing.Point(295, 26)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(175, 417)
        Me.Panel6.TabIndex = 9
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.lbl_ListNormalColor)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Location = New System.Drawing.Point(16, 191)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(261, 252)
        Me.Panel4.TabIndex = 8
        '
        'lbl_ListNormalColor
        '
        Me.lbl_ListNormalColor.AutoSize = True
        Me.lbl_ListNormalColor.Location = New System.Drawing.Point(72, 8)
        Me.lbl_ListNormalColor.Name = "lbl_ListNormalColor"
        Me.lbl_ListNormalColor.Size = New System.Drawing.Size(80, 13)
        Me.lbl_ListNormalColor.TabIndex = 12
        Me.lbl_ListNormalColor.Text = "ListNormalColor"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.lbl_panel_serieNormalColor)
        Me.Panel5.Controls.Add(Me.lbl_serieBtActiveColor)
        Me.Panel5.Controls.Add(Me.lbl_serieLabelNormalColor)
        Me.Panel5.Controls.Add(Me.lbl_serieBtOnHoverTextColor)
        Me.Panel5.Controls.Add(Me.lbl_serieTodayNormalColor)
        Me.Panel5.Controls.Add(Me.lbl_serieBtOnHoverColor)
        Me.Panel5.Controls.Add(Me.lbl_serieLabelEndedNormalColor)
        Me.Panel5.Location = New System.Drawing.Point(14, 30)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(208, 211)
        Me.Panel5.TabIndex = 8
        '
        'lbl_panel_serieNormalColor
        '
        Me.lbl_panel_serieNormalColor.AutoSize = True
        Me.lbl_panel_serieNormalColor.Location = New System.Drawing.Point(56, 23)
        Me.lbl_panel_serieNormalColor.Name = "lbl_panel_serieNormalColor"
        Me.lbl_panel_serieNormalColor.Size = New System.Drawing.Size(118, 13)
        Me.lbl_panel_serieNormalColor.TabIndex = 13
        Me.lbl_panel_serieNormalColor.Text = "panel_serieNormalColor"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lbl_filtersNormalColor)
        Me.Panel3.Controls.Add(Me.lbl_filtersTextColor)
        Me.Panel3.Controls.Add(Me.lbl_filtersActiveColor)
        Me.Panel3.Controls.Add(Me.lbl_FiltersOnHoverColor)
        Me.Panel3.Controls.Add(Me.lbl_filtersOnHoverTextColor)
        Me.Panel3.Location = New System.Drawing.Point(16, 111)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(261, 67)
        Me.Panel3.TabIndex = 8
        '
        'lbl_filtersNormalColor
        '
        Me.lbl_filtersNormalColor.AutoSize = True
        Me.lbl_filtersNormalColor.Location = New System.Drawing.Point(72, 8)
        Me.lbl_filtersNormalColor.Name = "lbl_filtersNormalColor"
        Me.lbl_filtersNormalColor.Size = New System.Drawing.Size(91, 13)
        Me.lbl_filtersNormalColor.TabIndex = 11
        Me.lbl_filtersNormalColor.Text = "FiltersNormalColor"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lbl_topMenuNormalColor)
        Me.Panel2.Controls.Add(Me.lbl_topMenuTextColor)
        Me.Panel2.Controls.Add(Me.lbl_topMenuActiveColor)
        Me.Panel2.Controls.Add(Me.lbl_topMenuOnHoverColor)
        Me.Panel2.Controls.Add(Me.lbl_topMenuOnHoverTextColor)
        Me.Panel2.Location = New System.Drawing.Point(16, 26)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(261, 67)
        Me.Panel2.TabIndex = 8
        '
        'lbl_topMenuNormalColor
        '
        Me.lbl_topMenuNormalColor.AutoSize = True
        Me.lbl_topMenuNormalColor.Location = New System.Drawing.Point(79, 8)
        Me.lbl_topMenuNormalColor.Name = "lbl_topMenuNormalColor"
        Me.lbl_topMenuNormalColor.Size = New System.Drawing.Size(106, 13)
        Me.lbl_topMenuNormalColor.TabIndex = 10
        Me.lbl_topMenuNormalColor.Text = "topMenuNormalColor"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(196, 463)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(101, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'formColorPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 492)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formColorPicker"
        Me.Text = "Color picker"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_topMenuActiveColor As Label
    Friend WithEvents lbl_topMenuOnHoverTextColor As Label
    Friend WithEvents lbl_topMenuOnHoverColor As Label
    Friend WithEvents lbl_topMenuTextColor As Label
    Friend WithEvents lbl_filtersActiveColor As Label
    Friend WithEvents lbl_filtersOnHoverTextColor As Label
    Friend WithEvents lbl_FiltersOnHoverColor As Label
    Friend WithEvents lbl_filtersTextColor As Label
    Friend WithEvents lbl_serieTodayNormalColor As Label
    Friend WithEvents lbl_serieLabelEndedNormalColor As Label
    Friend WithEvents lbl_serieLabelNormalColor As Label
    Friend WithEvents lbl_serieBtOnHoverColor As Label
    Friend WithEvents lbl_serieBtOnHoverTextColor As Label
    Friend WithEvents lbl_serieBtActiveColor As Label
    Friend WithEvents lbl_tabbuttontextColor As Label
    Friend WithEvents lbl_tabbuttonNormalColor As Label
    Friend WithEvents lbl_tabbuttonOnHoverColor As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lbl_leftNrightSidePanels As Label
    Friend WithEvents lbl_ListNormalColor As Label
    Friend WithEvents lbl_panel_serieNormalColor As Label
    Friend WithEvents lbl_filtersNormalColor As Label
    Friend WithEvents lbl_topMenuNormalColor As Label
    Friend WithEvents cpicker As ColorDialog
    Friend WithEvents Button1 As Button
End Class
