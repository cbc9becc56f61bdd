''' <summary>
''' Queue of inputs handed one at a time to an action (see ActionBlock).
''' </summary>
Public Interface IActionBlock(Of TInput)
    ReadOnly Property Count As Integer
    Sub SetAction(action As Action(Of TInput))
    Sub Post(item As TInput)
    Sub Post(GetInputFunction As Func(Of TInput))
    Sub Close()
End Interface

''' <summary>
''' An action that runs when triggered, never twice at once.
''' </summary>
Public Interface ITriggeredActionBlock
    Inherits IDisposable
    Property Action As Action
    Property Trace As wellevex.Tracing.Trace
    Sub Invoke()
End Interface

''' <summary>
''' A triggered action that a timer also triggers every Interval milliseconds.
''' </summary>
Public Interface ITimerTriggeredActionBlock
    Inherits ITriggeredActionBlock
    Property Interval As Double
    Property AutoRestart As Boolean
    Sub StartTimer()
    Sub StopTimer()
End Interface
