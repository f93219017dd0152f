''' <summary>
''' Shows the main window on a UI thread of its own, as the program's start does, and waits for
''' its background workers, whose completions run on that thread.
''' </summary>
Public Module Ui
    Public Window As formMain

    ''' <summary>
    ''' Closes the window of an earlier test and shows a new one; its Load runs as at start.
    ''' </summary>
    Public Sub Open()
        CloseWindow()
        Dim ready As New ManualResetEvent(False)
        Dim uiThread As New Thread(Sub()
                                       Window = My.MyProject.Forms.formMain
                                       AddHandler Window.Shown, Sub() ready.Set()
                                       Application.Run(Window)
                                   End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.WaitOne()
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

    Public Sub Idle()
        Do
            Thread.Sleep(30)
        Loop While CBool(Window.Invoke(Function() bWorker_drawSeriesList.IsBusy OrElse bWorker_drawEpisodesList.IsBusy OrElse bWorker_addSerie.IsBusy OrElse bWorker_updateDatabase.IsBusy))
        Window.Invoke(Sub() Application.DoEvents())
    End Sub

    ''' <summary>
    ''' The series rows of the list, top to bottom, as their ids.
    ''' </summary>
    Public Function ListedIds() As String()
        Return Window.flp_seriesList.Controls.Cast(Of Control).Select(Function(c) CStr(c.Tag)).ToArray()
    End Function
End Module
