' Extension methods that run an action on a snap-in's thread when called from another thread,
' logging exceptions instead of rethrowing them.
Imports wellevex.Tracing.TraceObjects
Imports Microsoft.ManagementConsole
Public Module SnapInExtensions

    <System.Runtime.CompilerServices.Extension>
    Public Sub InvokeIfRequired(snapIn As NamespaceSnapInBase, a As System.Action)
        ' A disposed snap-in raises ObjectDisposedException, which is dropped without tracing; any
        ' other exception, including one from an action run inline, is traced and not rethrown.
        Try
            ' A Nothing snap-in, or a caller already on its thread, runs the action directly.
            If snapIn IsNot Nothing AndAlso snapIn.InvokeRequired Then
                snapIn.Invoke(Sub()
                                  ' Exceptions are traced on the snap-in thread before they can
                                  ' reach Invoke.
                                  Try

                                      a.Invoke()

                                  Catch ex As Exception
                                      DefaultTrace.Error(ex)
                                  End Try
                              End Sub)

            Else
                a.Invoke()
            End If
        Catch ex As ObjectDisposedException

        Catch ex As Exception
            DefaultTrace.Error(ex)
        End Try
    End Sub
    <System.Runtime.CompilerServices.Extension>
    Public Sub BeginInvokeIfRequired(snapIn As NamespaceSnapInBase, a As System.Action)
        Try
            If snapIn IsNot Nothing AndAlso snapIn.InvokeRequired Then
                ' BeginInvoke queues the action and returns without waiting, so the caller never
                ' sees its exceptions.
                snapIn.BeginInvoke(Sub()
                                       Try

                                           a.Invoke()

                                       Catch ex As Exception
                                           DefaultTrace.Error(ex)
                                       End Try
                                   End Sub)

            Else
                a.Invoke()
            End If
        Catch ex As ObjectDisposedException

        Catch ex As Exception
            DefaultTrace.Error(ex)
        End Try
    End Sub
End Module
