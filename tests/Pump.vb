''' <summary>Drives a program's windows from a test, on the thread that runs them.</summary>
Friend Module Pump

    ''' <summary>Runs the thread's Windows Forms messages until a condition holds or the time is up.</summary>
    Public Function PumpUntil(condition As Func(Of Boolean), Optional seconds As Double = 20) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Calls start, which shows the program's windows, and answers each window in turn as it comes up
    ''' with its step: the last window open whose type has the step's name gets the step's action, which
    ''' may itself bring up the window of the next step.
    ''' A failing step is thrown once start has returned; every window still open is closed first.
    ''' A step whose window has not come up in 30 seconds fails, and so does a program that does not end then.
    ''' </summary>
    Public Sub Drive(start As Action, ParamArray steps As (Window As String, Act As Action(Of Form))())
        Dim pending As New Queue(Of (Window As String, Act As Action(Of Form)))(steps)
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Dim ticker As New Timer With {.Interval = 100}
        Dim fail = Sub(ex As Exception)
                       If failure Is Nothing Then failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                   End Sub
        AddHandler ticker.Tick,
            Sub()
                If failure IsNot Nothing Then
                    ' Closes the windows one a tick, the top one first, so that each modal loop ends.
                    Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                    If top IsNot Nothing Then top.Close()
                    Return
                End If
                If pending.Count = 0 Then
                    If Date.Now > deadline Then fail(New Xunit.Sdk.XunitException("The program did not end"))
                    Return
                End If
                Dim window = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = pending.Peek().Window)
                If window Is Nothing Then
                    If Date.Now > deadline Then fail(New Xunit.Sdk.XunitException("No window came up for the step on " & pending.Peek().Window))
                    Return
                End If
                deadline = Date.Now.AddSeconds(30)
                Dim stepNow = pending.Dequeue()
                ' The step runs from the message loop, so that a dialog it opens does not hold up the ticks.
                window.BeginInvoke(New MethodInvoker(
                    Sub()
                        Try
                            stepNow.Act(window)
                        Catch ex As Exception
                            fail(ex)
                        End Try
                    End Sub))
            End Sub
        ticker.Start()
        Try
            start()
        Finally
            ticker.Dispose()
        End Try
        If failure IsNot Nothing Then failure.Throw()
        If pending.Count > 0 Then Throw New Xunit.Sdk.XunitException("The program ended before the step on " & pending.Peek().Window)
    End Sub

End Module
