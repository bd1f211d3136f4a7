' The library's task factory keeps its assemblies in one shared collection, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A form whose message loop runs on its own thread, as the programs' GUI thread does, so that the
''' tasks' Invoke calls are served while a test waits on its own thread.
''' </summary>
Friend Module GuiHost
    Private _form As Form

    Friend Function Host(Of T As Control)(ByVal ctrl As T) As T
        Start()
        _form.Invoke(Sub() _form.Controls.Add(ctrl))
        Return ctrl
    End Function

    Private Sub Start()
        If _form IsNot Nothing Then Return
        Dim ready As New Threading.ManualResetEvent(False)
        Dim loopThread As New Threading.Thread(
            Sub()
                _form = New Form
                AddHandler _form.Shown, Sub() ready.Set()
                Application.Run(_form)
            End Sub)
        loopThread.IsBackground = True
        loopThread.Start()
        ready.WaitOne()
    End Sub

    Friend Function OnGui(Of R)(ByVal read As Func(Of R)) As R
        Return CType(_form.Invoke(read), R)
    End Function

    Friend Sub OnGui(ByVal act As Action)
        _form.Invoke(act)
    End Sub

    ''' <summary>Creates and shows one of the programs' forms on the GUI thread.</summary>
    Friend Function ShowForm(Of F As {Form, New})() As F
        Start()
        Return OnGui(Function()
                         Dim shown As New F
                         shown.Show()
                         Return shown
                     End Function)
    End Function

    ''' <summary>
    ''' Runs update on a worker thread while the GUI thread, busy for a moment, then calls read, as
    ''' when it reads or sets a task's GuiControl. True when the worker ends within five seconds; a
    ''' worker still waiting then is aborted, which frees the GUI thread again.
    ''' </summary>
    Friend Function UpdatesWhileGuiReads(ByVal read As Func(Of Object), ByVal update As Action) As Boolean
        _form.BeginInvoke(Function()
                              Threading.Thread.Sleep(300)
                              Return read()
                          End Function)
        Dim worker As New Threading.Thread(Sub() update())
        worker.Start()
        If worker.Join(5000) Then Return True
        worker.Abort()
        Return False
    End Function

    ''' <summary>Waits up to the given seconds for the condition; returns its last value.</summary>
    Friend Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > until
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function
End Module
