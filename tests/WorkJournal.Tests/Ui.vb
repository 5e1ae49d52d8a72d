Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

' The tests share the program's one main window.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every window of the tests lives on one thread with its own message loop, as in the program.
''' </summary>
Public Module Ui

    Private host As Control
    ' What the window's event handlers threw, which the program would not survive.
    Private unhandled As ExceptionDispatchInfo

    Public Sub run(ByVal action As Action)
        SyncLock GetType(Ui)
            If host Is Nothing Then
                Dim ready As New ManualResetEvent(False)
                ' What kept the window thread from starting (no display, say).
                Dim notStarted As ExceptionDispatchInfo = Nothing
                Dim thread As New Thread(Sub()
                                             Try
                                                 Dim control As New Control()
                                                 control.CreateControl()
                                                 host = control
                                                 AddHandler Application.ThreadException, Sub(sender, e) unhandled = ExceptionDispatchInfo.Capture(e.Exception)
                                             Catch ex As Exception
                                                 notStarted = ExceptionDispatchInfo.Capture(ex)
                                             End Try
                                             ready.Set()
                                             If host IsNot Nothing Then Application.Run()
                                         End Sub)
                thread.SetApartmentState(ApartmentState.STA)
                thread.IsBackground = True
                thread.Start()
                If Not ready.WaitOne(TimeSpan.FromSeconds(10)) Then
                    Throw New TimeoutException("The window thread did not start.")
                End If
                If notStarted IsNot Nothing Then
                    notStarted.Throw()
                End If
            End If
        End SyncLock
        Dim failure As ExceptionDispatchInfo = Nothing
        ' Without the test's own context, My.Forms keeps one main window across the tests.
        Dim flow As AsyncFlowControl = ExecutionContext.SuppressFlow()
        host.Invoke(Sub()
                        Try
                            action()
                        Catch ex As Exception
                            failure = ExceptionDispatchInfo.Capture(ex)
                        End Try
                    End Sub)
        flow.Undo()
        If failure Is Nothing Then
            failure = unhandled
        End If
        unhandled = Nothing
        If failure IsNot Nothing Then
            failure.Throw()
        End If
    End Sub

    ''' <summary>
    ''' Once a form of type T opens (a modal dialog, say), answer acts on it.
    ''' </summary>
    Public Sub whenShown(Of T As Form)(ByVal answer As Action(Of T))
        whenOpen(Function(f) TypeOf f Is T, Sub(f) answer(CType(f, T)))
    End Sub

    ''' <summary>
    ''' Once a message box opens, its text is added to messages and it is closed.
    ''' </summary>
    Public Sub whenMessage(ByVal messages As List(Of String))
        whenOpen(Function(f) f.GetType().Name.Equals("MessageBoxForm"),
                 Sub(f)
                     messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                     f.Close()
                 End Sub)
    End Sub

    ' Kept here until they have answered, so that no waiting timer is collected.
    Private ReadOnly timers As New List(Of Windows.Forms.Timer)

    Private Sub whenOpen(ByVal match As Func(Of Form, Boolean), ByVal answer As Action(Of Form))
        Dim timer As New Windows.Forms.Timer()
        timer.Interval = 50
        timers.Add(timer)
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Visible AndAlso match(f) Then
                                           timer.Stop()
                                           timers.Remove(timer)
                                           answer(f)
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Lets the window handle what is queued (Mono raises some events through the queue).
    ''' </summary>
    Public Sub settle()
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Public Function newFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "wj-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function
End Module
