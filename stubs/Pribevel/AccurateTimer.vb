' Stand-in for the maker's Pribevel library: a timer that ticks about every millisecond.

Public Class AccurateTimer
    ''' <summary>Raised on a background thread with the milliseconds elapsed since creation.</summary>
    Public Event Tick(ByVal milliseconds As Double)

    Private ReadOnly Watch As Stopwatch = Stopwatch.StartNew()

    Public Sub New()
        ' A background thread does not keep the program alive once its window closes.
        Dim t As New Thread(AddressOf Run)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Run()
        Do
            Thread.Sleep(1)
            RaiseEvent Tick(Watch.Elapsed.TotalMilliseconds)
        Loop
    End Sub
End Class
