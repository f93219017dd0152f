Public Class formOptions
    Private Sub formOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '####################################################################################################################
        'UPDATE FORM GUI
        ' GUI elements

        ' Set the backcolor of the form and all elements that are added by the runtime.
        Me.BackColor = leftSideNormalColor
        'Form label to display theme
        lbl_theme.Text = readLineTextFile(langPath, 44)
        lbl_theme.BackColor = leftSideNormalColor
        lbl_theme.ForeColor = flpFiltersTextColor

        'look for all themes available in config folder and add them to combo box
        cb_theme.Items.Clear()
        ' Length of the themes path prefix, so Substring keeps only the folder name:
        ' "<startup>\data\themes\dark" becomes "dark" (Mono gives "/dark", so the "/" is trimmed).
        Dim startLenght As Byte = (Application.StartupPath + "\data\themes\").Length
        Dim themeFolders As String() = System.IO.Directory.GetDirectories(Application.StartupPath + "\data\themes\")
        For Each theme As String In themeFolders
            cb_theme.Items.Add(theme.Substring(startLenght).TrimStart("/"c))
        Next
        'add the currect theme as selected item
        cb_theme.SelectedItem = readLineTextFile(fileConfig, 7)
        cb_theme.BackColor = flpFiltersNormalColor
        cb_theme.ForeColor = flpFiltersTextColor

        'Color picker button
        bt_colorPicker.Text = readLineTextFile(langPath, 43)
        bt_colorPicker.Normalcolor = flpFiltersNormalColor
        bt_colorPicker.Activecolor = flpFiltersActiveColor
        bt_colorPicker.OnHovercolor = flpFiltersOnHoverColor
        bt_colorPicker.OnHoverTextColor = flpFiltersOnHoverTextColor
        bt_colorPicker.Textcolor = flpFiltersTextColor

        'Override Lastupdate
        lbl_overrideText.Text = readLineTextFile(langPath, 45)
        lbl_overrideText.BackColor = flpFiltersNormalColor
        lbl_overrideText.ForeColor = flpFiltersTextColor

        bt_overrideLastUpdate.Text = readLineTextFile(langPath, 46)
        bt_overrideLastUpdate.Normalcolor = flpFiltersNormalColor
        bt_overrideLastUpdate.Activecolor = flpFiltersActiveColor
        bt_overrideLastUpdate.OnHovercolor = flpFiltersOnHoverColor
        bt_overrideLastUpdate.OnHoverTextColor = flpFiltersOnHoverTextColor
        bt_overrideLastUpdate.Textcolor = flpFiltersTextColor

        'See Updated Series
        ckb_seeUpdatedSeries.Text = readLineTextFile(langPath, 48)
        ckb_seeUpdatedSeries.BackColor = flpFiltersNormalColor
        ckb_seeUpdatedSeries.ForeColor = flpFiltersTextColor

        'Read config value for settting the seeUpdatedSeries Checkbox
        If readLineTextFile(fileConfig, 26).ToLower = "true" Then
            ckb_seeUpdatedSeries.Checked = True
        Else
            ckb_seeUpdatedSeries.Checked = False
        End If

    End Sub
    Private Sub cb_theme_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_theme.SelectedIndexChanged
        'If a user selects a different theme from the dropdown menu, save it to config file.
        'Apply tag is added to remind user that s/he probably wants to press apply after selecting a theme.
        If cb_theme.SelectedItem.ToString <> readLineTextFile(fileConfig, 7) Then
            writeLineTextFile(fileConfig, 7, cb_theme.SelectedItem.ToString)
            MsgBox(readLineTextFile(langPath, 42))
        End If
    End Sub
    Private Sub bt_overrideLastUpdate_Click(sender As Object, e As EventArgs) Handles bt_overrideLastUpdate.Click
        'Set lastupdate to 1 for all series/episodes
        For Each s In seriesList
            ' Every series and its episodes get "1" and are written to XML before the single
            ' reload below.
            s.lastUpdated = "1"
            For Each ep In s.episodes
                ep.lastUpdated = "1"
            Next
            writeSerieToXml(s)
        Next
        loadSeriesArray()
        MsgBox("Done! Close the options menu and click the Update DB button on top to now update")
    End Sub
    Private Sub bt_colorPicker_Click(sender As Object, e As EventArgs) Handles bt_colorPicker.Click
        formColorPicker.ShowDialog()
    End Sub
    Private Sub lbl_aboutSO_Click(sender As Object, e As EventArgs) Handles lbl_aboutSO.Click
        About.ShowDialog()
    End Sub
    Private Sub ckb_seeUpdatedSeries_CheckedChanged(sender As Object, e As EventArgs) Handles ckb_seeUpdatedSeries.CheckedChanged
        'Set the seeUpdatedSeries in config
        writeLineTextFile(fileConfig, 26, sender.checked.ToString.ToLower)
    End Sub

End Class
