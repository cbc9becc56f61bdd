' Raises SchemeChanged with this instance once a minute while active, so subscribers can re-check
' the blending scheme held in MyBlendingScheme. Activate starts the timer, StopBlending halts it,
' and finalization stops it too.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Threading
Imports System.ComponentModel.ListSortDirection

Imports System.Timers
Imports System.Collections.Concurrent
Imports CCServer.GlobalElements
Imports CCServer.GlobalTraceClass
Imports wellevex.Tracing
Imports VellaTo

Public Class BlendingScheme

    Friend MyBlendingScheme As New GeneralDefinitions.Struct_BlendingScheme
    Public Event SchemeChanged(ByVal BlendingScheme As BlendingScheme)

#Region "Trigger Interval"
    Private WithEvents CheckScheme As New System.Timers.Timer


#End Region

#Region "Start-Stop Subs"
    Public Sub Activate()
        Try
            ' 60000 ms gives one tick per minute. The timer keeps repeating until StopBlending is
            ' called. Elapsed runs on a thread-pool thread, so SchemeChanged handlers run off the
            ' caller's thread.
            CheckScheme.Interval = 60000
            CheckScheme.Start()
        Catch ex As Exception
            CampaignTrace.Error(ex)
        End Try
    End Sub

    Private Sub CheckScheme_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles CheckScheme.Elapsed
        CampaignTrace.Info("Check Scheme Timer Elapsed")
        Try
            RaiseEvent SchemeChanged(Me)
        Catch ex As Exception
            CampaignTrace.Error(ex)
        End Try

    End Sub


    Public Sub StopBlending()
        Try
            CheckScheme.Stop()
        Catch ex As Exception
            CampaignTrace.Error(ex)
        End Try
    End Sub


    Protected Overrides Sub Finalize()
        Try
            ' The timer is stopped here as well, and any error during finalization is swallowed.
            If CheckScheme IsNot Nothing Then CheckScheme.Stop()
        Catch
        End Try
        MyBase.Finalize()
    End Sub

#End Region
End Class
