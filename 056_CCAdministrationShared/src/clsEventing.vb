' Lets callers broadcast a server-added or shutdown notice to any subscribers, and logs handler
' exceptions to AdminTrace instead of passing them on.
Option Explicit On
Option Strict On
Imports CCAdministrationShared.SharedFunctions

Public Class clsEventing
'==========================================================================================
' Revisions:
' 10/29/09-9.4.1-Eventing when server is selected in tree
'==========================================================================================
    Public Event OnServerAdded(Server As String)
    Public Event OnSnapinShutdown()
    Public Sub Raise_ServerAdded(Server As String)
        Try
            RaiseEvent OnServerAdded(Server)
        Catch ex As Exception
            ' A handler exception stops the remaining handlers from running, but the caller only
            ' sees it logged, never thrown.
            AdminTrace.Error(ex)
        End Try
    End Sub
    Public Sub Raise_SnapinShutdown()
        Try
            RaiseEvent OnSnapinShutdown
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub


End Class
