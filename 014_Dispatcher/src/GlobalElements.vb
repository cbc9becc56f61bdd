' Holds the dispatcher's shared state and the operations over it: the MCCServers table of
' connected servers keyed by their reported type, the failover flag, and the Offset handed out in
' replies. ActiveServer picks from that table, and TraceServers dumps it at verbose level.
' CheckServers, SendCurrentActiveServer, the FailowerEnabled setter and GetFailoverState each send
' a message to every server registered at that moment. Connection handlers fill and empty the
' table, so the set of recipients changes as servers connect and disconnect.
Option Explicit On
Option Strict On

Imports wellevex
Imports wellevex.Tracing.TraceSwitches
Imports wellevex.Tracing.TraceFacilities
Imports wellevex.Tracing
Imports wellevex.LicensingFramework
Imports VellaTo.DispatcherMessaging
Imports wellevex.GlobalEnums
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports wellevex.LicensingFramework.Messages
Imports wellevex.Messaging
Imports wellevex.Versioning
Imports wellevex.ProcessStarter

''' <summary>
''' Global elements
''' </summary>
''' <remarks></remarks>
Public Module GlobalElements

     ''' <summary>
     ''' Read once from the executing assembly; the trace objects in Tracing are built with this
     ''' version.
     ''' </summary>
     Public DISPATCHERVERSION As VersionNumber = wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly)
   Private FailoverStateChangeLock As New Object
     Public SERVERNAME As String
     Public FileLock As New Object
     Public Offset As Long = 0
   ''' <summary>
   ''' Built from the common application data folder, the OEM path from ProjectConstants and a final
   ''' Dispatcher folder, joined with backslashes.
   ''' </summary>
   Public CommonApplicationData As String = String.Format("{0}\{1}\Dispatcher", System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath)
   Private _FailowerEnabled As Boolean = True
   ''' <summary>
   ''' ConcurrentDictionary lets connection threads add, replace and remove entries while broadcasts
   ''' enumerate the values.
   ''' </summary>
   Public MCCServers As Concurrent.ConcurrentDictionary(Of wellevex.ServerType, DispatcherFailoverInstance) = New Concurrent.ConcurrentDictionary(Of wellevex.ServerType, DispatcherFailoverInstance)
   Private Path As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath

   ''' <summary>
   ''' Reads take no lock. Storing the value and broadcasting it happen together under
   ''' FailoverStateChangeLock, so concurrent setters send their values in the same order they are
   ''' stored.
   ''' </summary>
   Public Property FailowerEnabled As Boolean
      Get
         Return _FailowerEnabled
      End Get
      Set(ByVal value As Boolean)
         SyncLock FailoverStateChangeLock
            _FailowerEnabled = value
            ' The message reads the property back, so it carries the value just stored.
            Dim MyMsg As New MSG_Dispatcher_FailoverEnabled With {.FailowerEnabled = FailowerEnabled}
            For Each MCCServer As DispatcherFailoverInstance In MCCServers.Values
               MCCServer.SendMessage(MyMsg)
            Next
         End SyncLock
      End Set
   End Property

     ' Access routine to get a set of current servers depending on the failowered-state
     Public ReadOnly Property MCCServer(ByVal Type As wellevex.ServerType) As DispatcherFailoverInstance
         Get
             ' Returns Nothing when no server is registered under the type, so callers test for
             ' Nothing before using the result.
             If MCCServers IsNot Nothing Then
                 If MCCServers.ContainsKey(Type) Then
                     Return MCCServers(Type)
                 Else
                     Return Nothing
                 End If
             Else
                 Return Nothing
             End If
         End Get
     End Property

     Public Sub SendCurrentActiveServer()
         Try
             For Each MCCServer As DispatcherFailoverInstance In MCCServers.Values
                 If MCCServer IsNot Nothing Then
                     ' Each server gets its own message holding the active server's name, or an
                     ' empty string when none is active.
                     Dim MyMsg As New MSG_Dispatcher_CurrentActiveServer
                     If ActiveServer() IsNot Nothing Then
                         MyMsg.Server = ActiveServer.ServerName
                     Else
                         MyMsg.Server = String.Empty
                     End If
                     MCCServer.SendMessage(MyMsg)
                 End If
             Next
         Catch Ex As Exception
             DispatcherTrace.Error(Ex)
         End Try
     End Sub
   ''' <summary>
   ''' Check servers in list
   ''' </summary>
   ''' <remarks></remarks>
   Public Sub CheckServers()
      Try
         If MCCServers IsNot Nothing Then
            ' With an empty table nothing is traced or sent.
            If MCCServers.Count > 0 Then
               DispatcherTrace.Warning("CHECKING: Start Check")
               TraceServers("CHECKING")
               DispatcherTrace.Warning("CHECKING: Request settings")
               Dim MyMsg As New MSG_Dispatcher_Get_ServerState
               For Each MCCServer As DispatcherFailoverInstance In MCCServers.Values
                  MCCServer.SendMessage(MyMsg)
               Next
            End If
         End If
      Catch Ex As Exception
         DispatcherTrace.Error(Ex)
      End Try
   End Sub

   ''' <summary>
   ''' returns the current active server
   ''' starts with I300
   ''' the moment it's availeble and Standby 
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Function ActiveServer() As DispatcherFailoverInstance
      ' Both branches apply the same order: the Master when it reports Active, else the Standby
      ' when it reports Active, else Nothing. For example, a Master in any state other than Active
      ' alongside an Active Standby returns the Standby.
      If FailowerEnabled Then
             If MCCServer(wellevex.ServerType.Master) IsNot Nothing AndAlso MCCServer(wellevex.ServerType.Master).CurrentCCState = ServerState.Active Then
                 Return MCCServer(wellevex.ServerType.Master)
             ElseIf MCCServer(wellevex.ServerType.Standby) IsNot Nothing AndAlso MCCServer(wellevex.ServerType.Standby).CurrentCCState = ServerState.Active Then
                 Return MCCServer(wellevex.ServerType.Standby)
             End If
         Else
             If MCCServer(wellevex.ServerType.Master) IsNot Nothing AndAlso MCCServer(wellevex.ServerType.Master).CurrentCCState = ServerState.Active Then
                 Return MCCServer(wellevex.ServerType.Master)
             ElseIf MCCServer(wellevex.ServerType.Standby) IsNot Nothing AndAlso MCCServer(wellevex.ServerType.Standby).CurrentCCState = ServerState.Active Then
                 Return MCCServer(wellevex.ServerType.Standby)
             End If
         End If
         Return Nothing
   End Function

     Public Sub TraceServers(ByVal Head As String)
         ' The whole dump is built only at Verbose level, so the string work and the repeated
         ' ActiveServer lookups are skipped at lower levels.
         If DispatcherTrace.Switch.Level = TraceLevel.Verbose Then
             Dim SData As String = String.Empty
             ' One line is added per registered type among Master, Standby and Undefined; each
             ' line starts on a new line and begins with the given head.
             If MCCServer(wellevex.ServerType.Master) IsNot Nothing Then
                 SData += String.Format("{0}{1} Master                 : {2}({3},{4} Version:{5})", Environment.NewLine, Head, MCCServer(wellevex.ServerType.Master).ServerName, MCCServer(wellevex.ServerType.Master).CurrentCCState, Localization.Localizer.Localize(MCCServer(wellevex.ServerType.Master).ServerType), MCCServer(wellevex.ServerType.Master).Version)
             End If
             If MCCServer(wellevex.ServerType.Standby) IsNot Nothing Then
                 SData += String.Format("{0}{1} Standby                : {2}({3},{4} Version:{5})", Environment.NewLine, Head, MCCServer(wellevex.ServerType.Standby).ServerName, MCCServer(wellevex.ServerType.Standby).CurrentCCState, Localization.Localizer.Localize(MCCServer(wellevex.ServerType.Standby).ServerType), MCCServer(wellevex.ServerType.Standby).Version)
             End If
             If MCCServer(wellevex.ServerType.Undefined) IsNot Nothing Then
                 SData += String.Format("{0}{1} Unknown                : {2}({3},{4} Version:{5})", Environment.NewLine, Head, MCCServer(wellevex.ServerType.Undefined).ServerName, MCCServer(wellevex.ServerType.Undefined).CurrentCCState, Localization.Localizer.Localize(MCCServer(wellevex.ServerType.Undefined).ServerType), MCCServer(wellevex.ServerType.Undefined).Version)
             End If
             SData += String.Format("{0}{1} Failover allowed       : {2}", Environment.NewLine, Head, FailowerEnabled)
             ' When no server is active, the name fields show an empty string and the version
             ' shows a new VersionNumber.
             SData += String.Format("{0}{1} Request answer         : {2}", Environment.NewLine, Head, If(ActiveServer() IsNot Nothing, ActiveServer.ServerName, ""))
             SData += String.Format("{0}{1} Request answer ex      : {2}", Environment.NewLine, Head, If(ActiveServer() IsNot Nothing, ActiveServer.ServerExternalName, ""))
             SData += String.Format("{0}{1} Request answer Version : {2}", Environment.NewLine, Head, If(ActiveServer() IsNot Nothing, ActiveServer.Version, New VersionNumber))
             SData += String.Format("{0}{1} Offset in answer       : {2}", Environment.NewLine, Head, Offset)
             DispatcherTrace.Verbose(SData)
         End If
     End Sub

   ' Hold the setup state information - for now available or not.
   Private FailoverOK As Boolean = True

   ' Get current failover Status - for now just stating available or not
   Public Function GetFailoverState(ByVal MasterLicensing As LicensingBase, ByVal StandbyLicensing As LicensingBase) As Boolean
      Try

         ' Starts true and is cleared only by a licence mismatch or a missing licensing.
         Dim result As Boolean = True

         Dim missing_licenses As New Dictionary(Of Feature, Integer)
         If (MasterLicensing IsNot Nothing) AndAlso (StandbyLicensing IsNot Nothing) Then
            ' Only features the master lists are compared. The stored amount is the master total
            ' minus the standby total: master 10 and standby 8 give 2, while master 5 and standby
            ' 7 give -2.
            For Each MasterFeature As Feature In MasterLicensing.Features
              If (MasterFeature.TotalNumberOfLicenses <> StandbyLicensing.Feature(MasterFeature.FeatureType).TotalNumberOfLicenses) Then
                  result = False
                 missing_licenses.Add(MasterFeature, MasterFeature.TotalNumberOfLicenses - StandbyLicensing.Feature(MasterFeature.FeatureType).TotalNumberOfLicenses)
               End If
            Next
         ElseIf (MasterLicensing Is Nothing) Then
            ' When both licensings are Nothing this branch is taken, so only the master warning is
            ' traced.
            DispatcherTrace.Warning("Master Licensing not set")
            result = False
         ElseIf (StandbyLicensing Is Nothing) Then
            DispatcherTrace.Warning("Standby Licensing not set")
            result = False
         End If
         For Each kvp In missing_licenses
            DispatcherTrace.Warning("Missing license found: ", kvp.Key, " Amount: ", kvp.Value)
         Next

         ' Every registered server gets the same missing-licence table, tagged with its own
         ' ServerType. The table is empty when all compared totals match or when a licensing is
         ' absent.
         For Each server As DispatcherFailoverInstance In MCCServers.Values
            server.SendMessage(New MSG_Dispatcher_StandbyLicensingState With {.ServerType = server.ServerType, .Missing_Licenses = missing_licenses})
         Next

         ' FailoverOK keeps the last result; when an exception is thrown it is left unchanged and
         ' False is returned.
         FailoverOK = result
         Return FailoverOK

      Catch ex As Exception
         DispatcherTrace.Error(ex)
      End Try
      Return False
   End Function

End Module
