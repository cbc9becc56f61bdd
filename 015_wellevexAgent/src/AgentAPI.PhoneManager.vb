' Holds the agent's phone manager, exposes it through a read/write property and a recording check
' that never throws, and declares two event-raising timers.
Imports System.Threading
Imports wellevex.CoreLib
Imports wellevex.DataFlow
Imports wellevex.eMail.Messages
Imports wellevex.PhoneManager
Imports wellevex.Tickets
Imports wellevex.Tickets.Messages
Imports VellaTo

Partial Public Class AgentAPI
    Inherits wellevex.Client.ClientAPI

#Region "PhoneManager"
    ''' <summary>
    ''' Declared WithEvents, so assigning a new manager through the setter moves any Handles-based
    ''' handlers to that instance.
    ''' </summary>
    Private WithEvents _PhoneManager As BasePhoneManager
    Public Property PhoneManager() As BasePhoneManager
        Get
            Return _PhoneManager
        End Get
        Set(ByVal value As BasePhoneManager)
            _PhoneManager = value
        End Set
    End Property

    Public ReadOnly Property PhoneManagerIsRecording() As Boolean
        Get
            ' Any exception, including one from an unassigned PhoneManager, is logged and the
            ' property reports False.
            Try
                Trace.Verbose("PhoneManager IsRecording: ", PhoneManager.IsRecording)
                Return PhoneManager.IsRecording
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Both timers stay Nothing until assigned.
    ''' </summary>
    Private WithEvents MaxWrapupTimeTimer As Timers.Timer
    Private WithEvents UnavailableForPhoneCallTimer As Timers.Timer

#End Region

#Region "Events"

#End Region
End Class
