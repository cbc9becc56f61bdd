Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

''' <summary>
''' Runs an action on the thread that owns a control: directly when the caller is on it (or the
''' control has no handle yet), else through Invoke (waiting) or BeginInvoke (queued).
''' InvokeIfRequired asks the control's window (TopLevelControl) instead: Mono raises a control's
''' HandleCreated before the control records its thread (till then InvokeRequired is False anywhere).
''' Called as control.InvokeIfRequired(action), ControlExtensions.InvokeIfRequired(control, action)
''' or, inside a control, InvokeIfRequired(control, action): there VB passes Me as the extension's
''' first argument, which the three-argument forms take and pass by.
''' </summary>
Public Module ControlExtensions

    <Extension()>
    Public Sub InvokeIfRequired(control As Control, action As Action)
        Dim owner = If(control?.TopLevelControl, control)
        If owner IsNot Nothing AndAlso owner.InvokeRequired AndAlso owner.IsHandleCreated Then
            owner.Invoke(action)
        Else
            action()
        End If
    End Sub

    <Extension()>
    Public Sub BeginInvokeIfRequired(control As Control, action As Action)
        If control IsNot Nothing AndAlso control.InvokeRequired AndAlso control.IsHandleCreated Then
            control.BeginInvoke(action)
        Else
            action()
        End If
    End Sub

    <Extension()>
    Public Sub InvokeIfRequired(caller As Control, control As Control, action As Action)
        InvokeIfRequired(control, action)
    End Sub

    <Extension()>
    Public Sub BeginInvokeIfRequired(caller As Control, control As Control, action As Action)
        BeginInvokeIfRequired(control, action)
    End Sub

End Module
