''' <summary>Runs the thread's Windows Forms messages until a condition holds or the time is up.</summary>
Friend Module Pump

    Public Function PumpUntil(condition As Func(Of Boolean), Optional seconds As Double = 20) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

End Module
