Public Class formSeriesUpdated
    ''' <summary>
    ''' Displays all series that has been updated after pressing update db button
    ''' </summary>
    Private Sub formSeriesUpdated_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'First remove any series that might be in listbox. Incase user presses updateDB more than one time
        lb_seriesUpdated.Items.Clear()
        ' GUI elements
        Me.BackColor = leftSideNormalColor
        lb_seriesUpdated.BackColor = leftSideNormalColor
        Me.Text = readLineTextFile(langPath, 47)
        lb_seriesUpdated.BackColor = leftSideNormalColor
        lb_seriesUpdated.ForeColor = flpFiltersTextColor

        For Each serie In apiCommand.tempSeriesUpdated
            lb_seriesUpdated.Items.Add(serie.seriesName)
        Next

        ' Emptied after display so the next update lists only its own series; when nothing was
        ' updated the box stays empty.
        apiCommand.tempSeriesUpdated.Clear()
    End Sub
End Class
