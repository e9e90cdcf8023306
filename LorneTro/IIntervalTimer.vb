' Contract for running an action after a timer interval elapses, and for stopping that timer.
Imports System.Windows.Forms
Public Interface IIntervalTimer

    Sub AfterInterval(interval As TimerInterval, code As Action)

    Sub StopTimer()

End Interface
