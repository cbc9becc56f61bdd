' Reads agent records from a telephony configuration web service, trying a primary server and then
' a standby. GetLinkStatusToPBX builds a LibManager for one address, sets Windows or plain
' credentials, and proves the connection by requesting the admin users view, returning Nothing on
' any error. GetLinkStatus and GetAgents both call it with PBX first and with PBXStandby only when
' that fails. GetAgents then builds a dictionary of agents keyed by user ID from the Applications
' value list, and attaches each agent's non-fax internal numbers and their public numbers. A
' manager obtained from GetLinkStatusToPBX is cleared and disposed by the caller once used.
Imports VellaTo
Imports wellevex.Versioning
Imports wellevex.Tracing
Imports SWConfigDataClientLib
Imports SWConfigDataClientLib.Proxies
Imports SWConfigDataClientLib.Proxies.Users
Imports SWConfigDataClientLib.Proxies.InternalNumbers
Imports SWConfigDataClientLib.Proxies.Admin
Imports SWConfigDataSharedLib

Public Class PBXLinkSwyx11
    Inherits PBXLink

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal Trace As Trace)
        MyBase.New()
        ' When no Trace is passed in, a default one is built that carries the version of the
        ' calling assembly.
        If Not Trace Is Nothing Then
            Me.Trace = Trace
        Else
            Dim ver As Reflection.Assembly = Reflection.Assembly.GetCallingAssembly()
            Me.Trace = New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(ver))
        End If
    End Sub

    Public Overrides Function GetAgents(ByVal PBX As String, ByVal PBXStandby As String, Optional ByVal UseWindowsLogon As Boolean = True, Optional ByVal UserName As String = "", Optional ByVal Password As String = "") As Dictionary(Of Long, GeneralDefinitions.Struct_Agent)

        Dim agent As New GeneralDefinitions.Struct_Agent
        Dim agents As New Dictionary(Of Long, GeneralDefinitions.Struct_Agent)
        Dim ssLib As SWConfigDataClientLib.LibManager = Nothing
        Try

            ssLib = Me.GetLinkStatusToPBX(PBX, UseWindowsLogon, UserName, Password)
            ' The standby is tried only when the primary returns Nothing. Either way, each agent
            ' stores the PBX and PBXStandby arguments as given, whichever server actually
            ' answered.
            If ssLib Is Nothing Then
                ssLib = Me.GetLinkStatusToPBX(PBXStandby, UseWindowsLogon, UserName, Password)
            End If
            If Not ssLib Is Nothing Then
                Dim ue As UserEnum = ssLib.GetUserEnum()
                Dim vl As ValueListCollection = ue.getValueLists(ValueLists.Applications)
                Dim valueList As ValueList = vl(ValueLists.Applications.ToString)
                For Each item As ValueItem In valueList.Values
                    ' If the value list repeats a key, only the first entry is kept, so Add cannot
                    ' throw on a duplicate.
                    If Not agents.ContainsKey(item.Key) Then
                        agent = New GeneralDefinitions.Struct_Agent
                        agent.Name = item.Text
                        agent.Id = item.Key
                        agent.PBX = PBX
                        agent.PBXStandby = PBXStandby
                        agents.Add(agent.Id, agent)
                    End If
                Next
                ' The filter is run before PrimaryCollection is read by the loop below.
                Dim ine As InternalNumberEnum = ssLib.GetInternalNumberEnum()
                ine.ExecuteFilter(New SWConfigDataClientLib.Data.OrderByList)

                For Each ie As InternalNumberEntry In ine.PrimaryCollection
                    ' A number whose UserID matches no agent is only traced. A fax number of a
                    ' known agent is traced and skipped.
                    If agents.ContainsKey(ie.UserID) Then
                        If Not ie.IsFaxNumber Then
                            ' Both arrays start empty so that Length is 0 before the first append.
                            If agents(ie.UserID).PublicNumbers Is Nothing Then
                                agents(ie.UserID).PublicNumbers = New String() {}
                            End If
                            If agents(ie.UserID).InternalNumbers Is Nothing Then
                                agents(ie.UserID).InternalNumbers = New String() {}
                            End If
                            For Each pn As SWConfigDataClientLib.Proxies.InternalNumbers.PublicNumberEntry In ie.PublicNumberEntryCollection
                                ' Each ReDim Preserve grows the array by one slot and then fills
                                ' the new last slot. For example, an agent with two internal
                                ' numbers, each having one public number, ends with two entries in
                                ' each array, in enumeration order.
                                ReDim Preserve agents(ie.UserID).PublicNumbers(agents(ie.UserID).PublicNumbers.Length)
                                agents(ie.UserID).PublicNumbers(agents(ie.UserID).PublicNumbers.Length - 1) = pn.Number
                            Next
                            ReDim Preserve agents(ie.UserID).InternalNumbers(agents(ie.UserID).InternalNumbers.Length)
                            agents(ie.UserID).InternalNumbers(agents(ie.UserID).InternalNumbers.Length - 1) = ie.Number
                        Else
                            Trace.Info("Agent", ie.UserID, " found numer is Fax number", ie.Number)
                        End If
                    Else
                        Trace.Info("Agent", ie.UserID, "not in InternalNumberEnum")
                    End If
                Next
                ' Setting ssLib to Nothing after disposal makes the Finally block skip a second
                ' ClearPool and Dispose on a normal run.
                ssLib.ClearPool()
                ssLib.Dispose()
                ssLib = Nothing
            End If
        Catch ex As System.Net.WebException
            Trace.Error("", ex)
            Try
                Throw ex
            Catch ex1 As Exception
                Trace.Error(ex1)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            If Not ssLib Is Nothing Then
                ssLib.ClearPool()
                ssLib.Dispose()
                ssLib = Nothing
            End If
        End Try
        ' No agents and a failed connection both return Nothing rather than an empty dictionary,
        ' so callers must test for Nothing.
        If agents.Count <> 0 Then
            Return agents
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Get Link Status
    ''' </summary>
    ''' <param name="PBX">IP or Name of PBX (MCC Probe)</param>
    ''' <param name="PBXStandby">IP or Name of PBX Standby (MCC Probe Standby)</param>
    ''' <returns>Boolean</returns>
    Public Overrides Function GetLinkStatus(PBX As String, PBXStandby As String, Optional UseWindowsLogon As Boolean = True, Optional UserName As String = "", Optional Password As String = "") As Boolean
        Try
            ' The standby is probed only when the primary fails.
            Dim ssLib As SWConfigDataClientLib.LibManager = Me.GetLinkStatusToPBX(PBX, UseWindowsLogon, UserName, Password)
            If ssLib Is Nothing Then
                ssLib = Me.GetLinkStatusToPBX(PBXStandby, UseWindowsLogon, UserName, Password)
            End If
            If ssLib Is Nothing Then
                Return False
            End If
            ' The manager only served as a probe and is released at once.
            ssLib.ClearPool()
            ssLib.Dispose()
            Return True
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Reached only after an exception has been caught and traced.
        Return False

    End Function

    ''' <summary>
    ''' Get Link Status
    ''' </summary>
    ''' <param name="PBX">IP or Name of PBX (MCC Probe)</param>
    ''' <returns>SWConfigDataClientLib.LibManager</returns>
    Private Function GetLinkStatusToPBX(PBX As String, Optional ByVal UseWindowsLogon As Boolean = True, Optional ByVal UserName As String = "", Optional ByVal Password As String = "") As SWConfigDataClientLib.LibManager
        Dim pbxLib As SWConfigDataClientLib.LibManager = Nothing
        Try
            pbxLib = New SWConfigDataClientLib.LibManager
            pbxLib.ClearUserCredentials()
            pbxLib.ClearPool()
            pbxLib.BaseProtocol = SWConfigDataClientLib.SProxyObject.BaseProtocol.Http
            ' The address is used as the web service base URL over HTTP.
            pbxLib.WSBaseUrl = PBX
            ' Windows logon sets both the authentication mode and the login type to Windows.
            ' Otherwise the login type is Database with plain authentication, and UserName is used
            ' both as the service user and as IpPbxUserName.
            If UseWindowsLogon Then
                pbxLib.AuthenticationMode = SWConfigDataClientLib.SProxyObject.AuthenticationMode.Windows
                pbxLib.LoginData.m_LoginType = SWConfigDataSharedLib.Security.LoginType.Windows
            Else
                pbxLib.LoginData.m_LoginType = SWConfigDataSharedLib.Security.LoginType.Database
                pbxLib.AuthenticationMode = SWConfigDataClientLib.SProxyObject.AuthenticationMode.Plain
                pbxLib.Username = UserName
                pbxLib.Password = Password
                pbxLib.IpPbxUserName = UserName
            End If
            ' Fetching the admin users view is the connectivity test. If it throws, the error is
            ' traced, the manager is cleared and disposed, and Nothing is returned. On success the
            ' caller receives the open manager and must dispose it.
            Dim adminUser As AdminFacade = pbxLib.GetAdminFacade()
            adminUser.GetAdminUsersView()
            Return pbxLib
        Catch ex As Exception
            Trace.Error(ex)
            If Not pbxLib Is Nothing Then
                pbxLib.ClearPool()
                pbxLib.Dispose()
            End If
        End Try
        Return Nothing
    End Function

End Class
