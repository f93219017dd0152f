Imports System.IO
''' <summary>
''' Searches the online database by name, shows the picked result and adds it to the collection.
''' </summary>
Public Class form_addSeries

    'Temporary Series Name
    Dim tempSeriesName As List(Of serieName)

    Private Sub form_addSeries_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every control on the form, not only buttons, gets the button colors.
        Me.BackColor = leftSideNormalColor
        'Set all buttons style
        For Each c As Control In Me.Controls
            c.BackColor = panel_serieBtNormalColor
            c.ForeColor = panel_serieLabelNormalColor
        Next


        'Empty Checking
        tempSeriesName = Nothing
        tb_searchSerie.Clear()
        lb_seriesName.Items.Clear()
        rtb_overview.Text = ""

        'Add the error image
        Dim errorImg As New FileStream(Application.StartupPath + "\data\themes\Error.jpg", FileMode.Open, FileAccess.Read)
        ' FileMode.Open throws when data\themes\error.jpg is absent, so loading needs that file.
        pb_banner.Image = Image.FromStream(errorImg)
        errorImg.Close()
    End Sub

    Private Sub bt_cancel_Click(sender As Object, e As EventArgs) Handles bt_cancel.Click
        'Close the window
        Me.Close()
    End Sub

    ''' <summary>
    ''' An empty search box only clears the list; tempSeriesName keeps the earlier results.
    ''' </summary>
    Private Sub bt_searchSerie_Click(sender As Object, e As EventArgs) Handles bt_searchSerie.Click
        'Clear any content
        lb_seriesName.Items.Clear()

        'The search bar needs to have at least 1 letter
        If tb_searchSerie.Text <> "" Then

            'Delete the previous searchTemp.xml
            Try
                If My.Computer.FileSystem.FileExists(Application.StartupPath + "\data\searchTemp.xml") Then
                    My.Computer.FileSystem.DeleteFile(Application.StartupPath + "\data\searchTemp.xml")
                End If
            Catch ex As Exception
                ' A failed delete is reported and the search still runs.
                visuals.showError("999", ex)
            End Try


            'Set the temp list of series
            tempSeriesName = apiCommand.getSeriesByName(tb_searchSerie.Text)

            'If not null then show it the series on the list box
            If Not IsNothing(tempSeriesName) Then
                For Each sn In tempSeriesName
                    lb_seriesName.Items.Add(sn.seriesName)
                Next
            End If
        End If

    End Sub

    Private Sub lb_seriesName_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lb_seriesName.SelectedIndexChanged
        'Search the Series by the Name in the list box
        For Each s As serieName In tempSeriesName
            ' The list box holds the results in their order, so its selected index picks one result
            ' even when two share a name.
            If tempSeriesName.IndexOf(s) = lb_seriesName.SelectedIndex Then

                'Load the serie banner if there is one
                If s.banner <> "" Then
                    pb_banner.ImageLocation = apiCommand.bannerUrl + s.banner
                Else
                    'If not load the default load image
                    Dim errorImg As New FileStream(Application.StartupPath + "\data\themes\Error.jpg", FileMode.Open, FileAccess.Read)
                    pb_banner.Image = Image.FromStream(errorImg)
                    errorImg.Close()
                End If

                rtb_overview.Clear()
                rtb_overview.Text += readLineTextFile(langPath, 26) + ": " + s.firstAired + vbNewLine +
                                     readLineTextFile(langPath, 27) + ": " + s.network + vbNewLine +
                                     readLineTextFile(langPath, 25) + ": " + s.status + vbNewLine + vbNewLine +
                                     readLineTextFile(langPath, 32) + ": " + s.overview

            End If

        Next
    End Sub

    Private Sub tb_searchSerie_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tb_searchSerie.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key press keeps Enter out of the single-line box, which would
            ' otherwise beep.
            e.SuppressKeyPress = True
            bt_searchSerie.PerformClick()
        End If
    End Sub

    Private Sub bt_addExit_Click(sender As Object, e As EventArgs) Handles bt_addExit.Click
        'check if the serie Exists on the current list of series
        Dim state As Boolean = False
        ' Before any search tempSeriesName is Nothing and the click does nothing.
        If Not IsNothing(tempSeriesName) Then
            For Each x In fileCommand.seriesList
                For Each x2 In tempSeriesName
                    If x.id = x2.id And tempSeriesName.IndexOf(x2) = lb_seriesName.SelectedIndex Then
                        state = True
                    End If
                Next
            Next
            For Each s As serieName In tempSeriesName
                If tempSeriesName.IndexOf(s) = lb_seriesName.SelectedIndex And state = False Then
                    apiCommand.addSerie(s.id)
                End If
            Next
        End If
    End Sub
End Class
