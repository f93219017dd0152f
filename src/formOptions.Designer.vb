<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formOptions))
        Me.lbl_theme = New System.Windows.Forms.Label()
        Me.cb_theme = New System.Windows.Forms.ComboBox()
        Me.bt_colorPicker = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.lbl_overrideText = New System.Windows.Forms.Label()
        Me.bt_overrideLastUpdate = New Bunifu.Framework.UI.BunifuFlatButton()
        Me.lbl_aboutSO = New System.Windows.Forms.Label()
        Me.ckb_seeUpdatedSeries = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lbl_theme
        '
        Me.lbl_theme.AutoSize = True
        Me.lbl_theme.Location = New System.Drawing.Point(7, 8)
        Me.lbl_theme.Name = "lbl_theme"
        Me.lbl_theme.Size = New System.Drawing.Size(40, 13)
        Me.lbl_theme.TabIndex = 1
        Me.lbl_theme.Text = "Theme"
        '
        'cb_theme
        '
        Me.cb_theme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_theme.FormattingEnabled = True
        Me.cb_theme.Location = New System.Drawing.Point(57, 5)
        Me.cb_theme.Name = "cb_theme"
        Me.cb_theme.Size = New System.Drawing.Size(184, 21)
        Me.cb_theme.TabIndex = 2
        '
        'bt_colorPicker
        '
        Me.bt_colorPicker.Activecolor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.bt_colorPicker.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.bt_colorPicker.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bt_colorPicker.BorderRadius = 0
        Me.bt_colorPicker.ButtonText = "bt_colorPicker"
        Me.bt_colorPicker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_colorPicker.DisabledColor = System.Drawing.Color.Gray
        Me.bt_colorPicker.Iconcolor = System.Drawing.Color.Transparent
        Me.bt_colorPicker.Iconimage = Nothing
        Me.bt_colorPicker.Iconimage_right = Nothing
        Me.bt_colorPicker.Iconimage_right_Selected = Nothing
        Me.bt_colorPicker.Iconimage_Selected = Nothing
        Me.bt_colorPicker.IconMarginLeft = 0
        Me.bt_colorPicker.IconMarginRight = 0
        Me.bt_colorPicker.IconRightVisible = True
        Me.bt_colorPicker.IconRightZoom = 0.0R
        Me.bt_colorPicker.IconVisible = False
        Me.bt_colorPicker.IconZoom = 90.0R
        Me.bt_colorPicker.IsTab = False
        Me.bt_colorPicker.Location = New System.Drawing.Point(251, 6)
        Me.bt_colorPicker.Name = "bt_colorPicker"
        Me.bt_colorPicker.Normalcolor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.bt_colorPicker.OnHovercolor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(129, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.bt_colorPicker.OnHoverTextColor = System.Drawing.Color.White
        Me.bt_colorPicker.selected = False
        Me.bt_colorPicker.Size = New System.Drawing.Size(103, 21)
        Me.bt_colorPicker.TabIndex = 3
        Me.bt_colorPicker.Text = "bt_colorPicker"
        Me.bt_colorPicker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_colorPicker.Textcolor = System.Drawing.Color.White
        Me.bt_colorPicker.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'lbl_overrideText
        '
        Me.lbl_overrideText.Location = New System.Drawing.Point(7, 163)
        Me.lbl_overrideText.Name = "lbl_overrideText"
        Me.lbl_overrideText.Size = New System.Drawing.Size(235, 81)
        Me.lbl_overrideText.TabIndex = 4
        Me.lbl_overrideText.Text = "Click this button once when upgrading from SO3. This will override the last updat" &
    "e for the series and episodes so they're all updated once to grab all the necessa" &
    "ry information for SO 4"
        '
        'bt_overrideLastUpdate
        '
        Me.bt_overrideLastUpdate.Activecolor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.bt_overrideLastUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.bt_overrideLastUpdate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bt_overrideLastUpdate.BorderRadius = 0
        Me.bt_overrideLastUpdate.ButtonText = "Override Lastupdate"
        Me.bt_overrideLastUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_overrideLastUpdate.DisabledColor = System.Drawing.Color.Gray
        Me.bt_overrideLastUpdate.Iconcolor = System.Drawing.Color.Transparent
        Me.bt_overrideLastUpdate.Iconimage = CType(resources.GetObject("bt_overrideLastUpdate.Iconimage"), System.Drawing.Image)
        Me.bt_overrideLastUpdate.Iconimage_right = Nothing
        Me.bt_overrideLastUpdate.Iconimage_right_Selected = Nothing
        Me.bt_overrideLastUpdate.Iconimage_Selected = Nothing
        Me.bt_overrideLastUpdate.IconMarginLeft = 0
        Me.bt_overrideLastUpdate.IconMarginRight = 0
        Me.bt_overrideLastUpdate.IconRightVisible = True
        Me.bt_overrideLastUpdate.IconRightZoom = 0.0R
        Me.bt_overrideLastUpdate.IconVisible = False
        Me.bt_overrideLastUpdate.IconZoom = 90.0R
        Me.bt_overrideLastUpdate.IsTab = False
        Me.bt_overrideLastUpdate.Location = New System.Drawing.Point(251, 163)
        Me.bt_overrideLastUpdate.Name = "bt_overrideLastUpdate"
        Me.bt_overrideLastUpdate.Normalcolor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.bt_overrideLastUpdate.OnHovercolor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(129, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.bt_overrideLastUpdate.OnHoverTextColor = System.Drawing.Color.White
        Me.bt_overrideLastUpdate.selected = False
        Me.bt_overrideLastUpdate.Size = New System.Drawing.Size(103, 68)
        Me.bt_overrideLastUpdate.TabIndex = 0
        Me.bt_overrideLastUpdate.Text = "Override Lastupdate"
        Me.bt_overrideLastUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_overrideLastUpdate.Textcolor = System.Drawing.Color.White
        Me.bt_overrideLastUpdate.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'lbl_aboutSO
        '
        Me.lbl_aboutSO.AutoSize = True
        Me.lbl_aboutSO.Location = New System.Drawing.Point(266, 136)
        Me.lbl_aboutSO.Name = "lbl_aboutSO"
        Me.lbl_aboutSO.Size = New System.Drawing.Size(80, 13)
        Me.lbl_aboutSO.TabIndex = 5
        Me.lbl_aboutSO.Text = "About SO 4.1.2"
        '
        'ckb_seeUpdatedSeries
        '
        Me.ckb_seeUpdatedSeries.AutoSize = True
        Me.ckb_seeUpdatedSeries.Location = New System.Drawing.Point(10, 110)
        Me.ckb_seeUpdatedSeries.Name = "ckb_seeUpdatedSeries"
        Me.ckb_seeUpdatedSeries.Size = New System.Drawing.Size(189, 17)
        Me.ckb_seeUpdatedSeries.TabIndex = 6
        Me.ckb_seeUpdatedSeries.Text = "See Updated Series after updating"
        Me.ckb_seeUpdatedSeries.UseVisualStyleBackColor = True
        '
        'formOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(358, 253)
        Me.Controls.Add(Me.ckb_seeUpdatedSeries)
        Me.Controls.Add(Me.lbl_aboutSO)
        Me.Controls.Add(Me.lbl_overrideText)
        Me.Controls.Add(Me.bt_colorPicker)
        Me.Controls.Add(Me.cb_theme)
        Me.Controls.Add(Me.lbl_theme)
        Me.Controls.Add(Me.bt_overrideLastUpdate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formOptions"
        Me.Text = "Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bt_overrideLastUpdate As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents lbl_theme As System.Windows.Forms.Label
    Friend WithEvents cb_theme As System.Windows.Forms.ComboBox
    Friend WithEvents bt_colorPicker As Bunifu.Framework.UI.BunifuFlatButton
    Friend WithEvents lbl_overrideText As System.Windows.Forms.Label
    Friend WithEvents lbl_aboutSO As System.Windows.Forms.Label
    Friend WithEvents ckb_seeUpdatedSeries As CheckBox
End Class
