''' <summary>
''' Each coloured area or label maps to one fixed line of the configuration file. Clicking a control
''' previews the new colour on it and saves that colour straight away. Closing is done only through
''' the OK button, because ControlBox is off.
''' </summary>
Public Class formColorPicker
    Private Sub lbl_leftNrightSidePanels_Click(sender As Object, e As EventArgs) Handles lbl_leftNrightSidePanels.Click
        ' sender is typed Object, so reading BackColor here is late bound and fails at run time if
        ' the handler is attached to a control without that property. Until its own BackColor is
        ' set, the label shows the colour of Panel1 beneath it.
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.BackColor}

        ' Cancelling the dialog leaves both the control and the file untouched. The dialog opens
        ' on the current colour, so accepting it unchanged rewrites the same value.
        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The control is recoloured before the file is written, so the preview has already
            ' changed by the time the write runs, whatever that write then does.
            sender.backcolor = cpicker.Color
            ' ToArgb packs alpha, red, green and blue into one signed 32-bit integer, so opaque
            ' colours come out negative: opaque white is -1 and opaque black is -16777216, and
            ' that decimal text is what the line holds.
            writeLineTextFile(fileConfig, 21, cpicker.Color.ToArgb.ToString)
        End If
    End Sub


    ''' <summary>
    ''' This only loads the current colours into the preview. The click handlers update the controls
    ''' and the file, but never assign the variables read here.
    ''' </summary>
    Private Sub formColorPicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Panel1 gets its colour here, but no handler in this form writes it.
        Panel1.BackColor = leftSideNormalColor

        Panel2.BackColor = lefttopMenuNormalColor
        ' Each label previews its setting through its text colour, even where the setting is an
        ' active or hover colour rather than a text colour, which is why its handler reads and
        ' writes ForeColor.
        lbl_topMenuActiveColor.ForeColor = lefttopMenuActiveColor
        lbl_topMenuOnHoverColor.ForeColor = lefttopMenuOnHoverColor
        lbl_topMenuOnHoverTextColor.ForeColor = lefttopMenuOnHoverTextColor
        lbl_topMenuTextColor.ForeColor = lefttopMenuTextColor

        Panel3.BackColor = flpFiltersNormalColor
        lbl_filtersActiveColor.ForeColor = flpFiltersActiveColor
        lbl_FiltersOnHoverColor.ForeColor = flpFiltersOnHoverColor
        lbl_filtersOnHoverTextColor.ForeColor = flpFiltersOnHoverTextColor
        lbl_filtersTextColor.ForeColor = flpFiltersTextColor

        Panel4.BackColor = flpListNormalColor
        Panel5.BackColor = panel_serieNormalColor
        lbl_serieLabelNormalColor.ForeColor = panel_serieLabelNormalColor
        lbl_serieTodayNormalColor.ForeColor = panel_serieLabelTodayNormalColor
        lbl_serieLabelEndedNormalColor.ForeColor = panel_serieLabelEndedNormalColor
        lbl_serieBtActiveColor.ForeColor = panel_serieBtActiveColor
        lbl_serieBtOnHoverColor.ForeColor = panel_serieBtOnHoverColor
        lbl_serieBtOnHoverTextColor.ForeColor = panel_serieBtOnHoverTextColor

        ' Panel6 has no click handler in this form, so its colour is shown here but cannot be
        ' changed from here.
        Panel6.BackColor = tab_rightSideBackColor
        ' The tab labels are loaded normal, hover, text, but their file lines run differently:
        ' text is 22, normal 23 and hover 24, so match each one by its handler, not by its
        ' position here.
        lbl_tabbuttonNormalColor.ForeColor = tab_button_NormalColor
        lbl_tabbuttonOnHoverColor.ForeColor = tab_button_OnHoverColor
        lbl_tabbuttontextColor.ForeColor = tab_button_textColor
    End Sub

    ''' <summary>
    ''' This fires only for clicks on bare panel area. A click on a label inside the panel goes to
    ''' that label's own handler instead.
    ''' </summary>
    Private Sub Panel2_Click(sender As Object, e As EventArgs) Handles Panel2.Click
        ' A new dialog is built on every click, so custom colours added in one dialog are not
        ' offered again the next time.
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.BackColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.backcolor = cpicker.Color
            writeLineTextFile(fileConfig, 2, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Every label handler below follows this same pattern and differs only in the label and the
    ''' configuration line, so a new setting needs its own handler and a line number not already
    ''' used by another handler.
    ''' </summary>
    Private Sub lbl_topMenuActiveColor_Click(sender As Object, e As EventArgs) Handles lbl_topMenuActiveColor.Click
        ' Labels edit their text colour, while panels edit their background colour.
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 3, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_topMenuOnHoverColor_Click(sender As Object, e As EventArgs) Handles lbl_topMenuOnHoverColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 4, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_topMenuOnHoverTextColor_Click(sender As Object, e As EventArgs) Handles lbl_topMenuOnHoverTextColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 5, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_topMenuTextColor_Click(sender As Object, e As EventArgs) Handles lbl_topMenuTextColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 6, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub Panel3_Click(sender As Object, e As EventArgs) Handles Panel3.Click
        ' The dialog starts from flpFiltersNormalColor, the value Load put on Panel3, or from
        ' whatever colour was last accepted during this visit.
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.BackColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.backcolor = cpicker.Color
            writeLineTextFile(fileConfig, 8, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_filtersActiveColor_Click(sender As Object, e As EventArgs) Handles lbl_filtersActiveColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 9, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_FiltersOnHoverColor_Click(sender As Object, e As EventArgs) Handles lbl_FiltersOnHoverColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 10, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_filtersOnHoverTextColor_Click(sender As Object, e As EventArgs) Handles lbl_filtersOnHoverTextColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 11, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_filtersTextColor_Click(sender As Object, e As EventArgs) Handles lbl_filtersTextColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 12, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub Panel4_Click(sender As Object, e As EventArgs) Handles Panel4.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.BackColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.backcolor = cpicker.Color
            writeLineTextFile(fileConfig, 13, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub Panel5_Click(sender As Object, e As EventArgs) Handles Panel5.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.BackColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.backcolor = cpicker.Color
            writeLineTextFile(fileConfig, 14, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_serieLabelNormalColor_Click(sender As Object, e As EventArgs) Handles lbl_serieLabelNormalColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 15, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_serieTodayNormalColor_Click(sender As Object, e As EventArgs) Handles lbl_serieTodayNormalColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 16, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_serieLabelEndedNormalColor_Click(sender As Object, e As EventArgs) Handles lbl_serieLabelEndedNormalColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 17, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_serieBtActiveColor_Click(sender As Object, e As EventArgs) Handles lbl_serieBtActiveColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 18, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_serieBtOnHoverColor_Click(sender As Object, e As EventArgs) Handles lbl_serieBtOnHoverColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 19, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_serieBtOnHoverTextColor_Click(sender As Object, e As EventArgs) Handles lbl_serieBtOnHoverTextColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 20, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_tabbuttontextColor_Click(sender As Object, e As EventArgs) Handles lbl_tabbuttontextColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 22, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_tabbuttonNormalColor_Click(sender As Object, e As EventArgs) Handles lbl_tabbuttonNormalColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 23, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    Private Sub lbl_tabbuttonOnHoverColor_Click(sender As Object, e As EventArgs) Handles lbl_tabbuttonOnHoverColor.Click
        Dim cpicker As New System.Windows.Forms.ColorDialog() With {.Color = sender.ForeColor}

        If cpicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.forecolor = cpicker.Color
            writeLineTextFile(fileConfig, 24, cpicker.Color.ToArgb.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Every change is already saved by the time this runs, so closing has nothing left to commit.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        MsgBox(readLineTextFile(langPath, 42))
        ' Close runs only after the message box returns.
        Me.Close()
    End Sub
End Class
