''' <summary>
''' Shows the main window on one UI thread, kept for the whole run as the program keeps its own, and
''' waits for its background workers, whose completions run on that thread.
''' </summary>
Public Module Ui
    Public Window As formMain
    Private pump As Control

    ''' <summary>
    ''' Closes the window of an earlier test and shows a new one; its Load runs as at start.
    ''' </summary>
    Public Sub Open()
        CloseWindow()
        ' As in a new process, no series is selected.
        selectedSerieId = ""
        If pump Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim uiThread As New Thread(Sub()
                                           pump = New Control()
                                           pump.CreateControl()
                                           ready.Set()
                                           Application.Run()
                                       End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
            ready.WaitOne()
        End If
        pump.Invoke(Sub()
                        Window = My.MyProject.Forms.formMain
                        Window.Show()
                    End Sub)
        Idle()
    End Sub

    Public Sub CloseWindow()
        If Window IsNot Nothing AndAlso Not Window.IsDisposed Then Window.Invoke(Sub() Window.Close())
        Window = Nothing
    End Sub

    ''' <summary>
    ''' Runs the action on the window's thread, then waits until the workers it started are done.
    ''' </summary>
    Public Sub Run(action As Action)
        Window.Invoke(action)
        Idle()
    End Sub

    ''' <summary>
    ''' A worker reads as idle just before its completion is posted to the window's thread, so it
    ''' must read idle three times running; each check runs after what was posted before it.
    ''' </summary>
    Public Sub Idle()
        Dim quiet As Integer = 0
        Do While quiet < 3
            Thread.Sleep(30)
            Dim busy As Boolean = CBool(Window.Invoke(Function() bWorker_drawSeriesList.IsBusy OrElse bWorker_drawEpisodesList.IsBusy OrElse bWorker_addSerie.IsBusy OrElse bWorker_updateDatabase.IsBusy))
            quiet = If(busy, 0, quiet + 1)
        Loop
    End Sub

    ''' <summary>
    ''' Clicks the control as a user does: its Click event is raised on the window's thread.
    ''' </summary>
    Public Sub Click(c As Control)
        Raise(c, "OnClick")
    End Sub

    ''' <summary>
    ''' Raises one of the control's events, such as OnLeave, on the window's thread.
    ''' </summary>
    Public Sub Raise(c As Control, onEvent As String)
        Run(Sub() GetType(Control).GetMethod(onEvent, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty}))
    End Sub

    ''' <summary>
    ''' Clicks a control whose handler shows a modal dialog, hands that dialog to the check and
    ''' closes it with OK, as a user would.
    ''' </summary>
    Public Sub ClickClosing(c As Control, Optional check As Action(Of Form) = Nothing)
        Dim closer As New Thread(Sub()
                                     Dim dialog As Form = Nothing
                                     Do While dialog Is Nothing
                                         Thread.Sleep(50)
                                         dialog = CType(Window.Invoke(Function() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)), Form)
                                     Loop
                                     dialog.Invoke(Sub()
                                                       If check IsNot Nothing Then check(dialog)
                                                       ' The check may have closed it with the dialog's own button.
                                                       If dialog.Visible Then dialog.DialogResult = DialogResult.OK
                                                   End Sub)
                                 End Sub)
        closer.Start()
        Click(c)
        closer.Join()
    End Sub

    ''' <summary>
    ''' Runs the action while a watcher closes with OK each message box shown meanwhile, on any
    ''' thread, and gives their texts, read from Mono's message box form.
    ''' </summary>
    Public Function Messages(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim acting As Boolean = True
        Dim watcher As New Thread(Sub()
                                      Dim boxes As Form() = {}
                                      Do While acting OrElse boxes.Length > 0
                                          Thread.Sleep(50)
                                          If pump Is Nothing Then Continue Do
                                          boxes = CType(pump.Invoke(Function() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()), Form())
                                          For Each box In boxes.Where(Function(b) handled.Add(b))
                                              box.Invoke(Sub()
                                                             texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box)))
                                                             box.DialogResult = DialogResult.OK
                                                         End Sub)
                                          Next
                                      Loop
                                  End Sub)
        watcher.Start()
        action()
        acting = False
        watcher.Join()
        Return texts
    End Function

    ''' <summary>
    ''' Clicks the picked control of an options window shown beside the main window, and closes the
    ''' dialog it opens as ClickClosing does.
    ''' </summary>
    Public Sub ClickInOptions(pick As Func(Of formOptions, Control), Optional check As Action(Of Form) = Nothing)
        Dim options As formOptions = Nothing
        Run(Sub()
                options = New formOptions()
                options.Show()
            End Sub)
        ClickClosing(pick(options), check)
        Window.Invoke(Sub() options.Close())
    End Sub

    ''' <summary>
    ''' Clicks the series row's Episodes button, then the season's button on the season bar.
    ''' </summary>
    Public Sub OpenSeason(serieId As String, season As String)
        Click(Find(Find(Window.flp_seriesList, "panel_" & serieId), "bt_episodes"))
        Click(Find(Window.flp_seasons, "bt_season" & season))
    End Sub

    ''' <summary>
    ''' The first control of that name inside the parent, at any depth.
    ''' </summary>
    Public Function Find(parent As Control, name As String) As Control
        Return parent.Controls.Find(name, True).First()
    End Function

    ''' <summary>
    ''' The series rows of the list, top to bottom, as their ids.
    ''' </summary>
    Public Function ListedIds() As String()
        Return Window.flp_seriesList.Controls.Cast(Of Control).Select(Function(c) CStr(c.Tag)).ToArray()
    End Function
End Module
