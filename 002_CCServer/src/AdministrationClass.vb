' Builds and sends the response messages for an administration connection: agents, ACDs,
' campaigns, ODBC sources, reports, report designs and wallboard settings. Each Response_ method
' gets its data from a lookup helper or a caller argument and wraps it in a message object. It
' then hands the message either to SendMessage or to one of the send-all helpers (SendAll,
' Admin_SendAll, Wallboard_SendAll, Agent_SendAll), logs through AdminTrace, and catches any
' exception instead of rethrowing it. CheckDBConnect temporarily writes an edited campaign into
' the stored campaign object to test its ODBC source, then restores a snapshot in Finally.
' RemoveAdminFromLists drops this instance from the shared logged-in admin collection, keyed by
' ID.
Option Explicit On
Option Strict On


Imports Microsoft.VisualBasic

Imports System.Collections.Concurrent

Imports System.Data.Common


Imports DotNetty.Transport.Channels

Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AgentMessaging
Imports VellaTo.ACDMessaging
Imports VellaTo.CampaignMessaging
Imports VellaTo.ReportMessaging
Imports VellaTo.WallboardMessaging
Imports VellaTo.ChannelMessaging
Imports wellevex.Messaging
Imports wellevex.Messaging.MessageBase





Partial Public Class Administration
    Inherits Struct_Administrator
    Implements IHandleMessage


#Region "Requests"


#Region "Agent Requests"


    ''' <summary>
    ''' Wraps the given agent, unchanged, in a logoff-permission message; nothing else goes into the
    ''' message, and a send failure is only logged.
    ''' </summary>
    Public Sub Response_Agent_RequestLogoff(Agent As Agent)
        Try

            Dim Response As New MSG_Agent_Request_Logoff_Permission With {
                        .Agent = Agent
                    }
            SendMessage(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: RequestLogoff")


        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Private Sub Response_Agents()
        Try
            ' The message is built inside a function handed to SendMessage, so GetAgentDict and
            ' the log line run only if and when SendMessage calls it. An exception raised in there
            ' reaches this Catch only if that call happens synchronously inside SendMessage.
            SendMessage(Function() As MSG_Agents
                            Dim Response As New MSG_Agents With {
                            .Agents = GetAgentDict()
                        }
                            AdminTrace.Verbose(TraceHead, "RESPONSE: AllAgents: ", Response.Agents.Count)
                            Return Response
                        End Function)

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same agent dictionary as Response_Agents, but eagerly, and passes it to SendAll
    ''' rather than SendMessage.
    ''' </summary>
    Private Sub Response_Agents_ALL()
        Try
            Dim Response As New MSG_Agents With {
                .Agents = GetAgentDict()
            }

            SendAll(Response)

            AdminTrace.Verbose(TraceHead, "RESPONSE: AllAgentsALL: ", Response.Agents.Count)

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub
    Private Sub Response_Agent(AgentID As Long)
        Try
            Dim Response As New MSG_Agent With {
                .Agent = GetAgent(AgentID)
            }
            SendMessage(Response)
            ' The message is sent before Agent.Name is read. If GetAgent returned Nothing, the
            ' NullReferenceException comes after sending and only ends up logged.
            AdminTrace.Verbose(TraceHead, "RESPONSE: Agent: ", Response.Agent.Name)

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub
    Private Sub Response_Agent_ALL(AgentID As Long)
        Try
            Dim Response As New MSG_Agent With {
                .Agent = GetAgent(AgentID)
            }
            ' Uses Admin_SendAll, whereas Response_Agents_ALL uses SendAll; the two are not
            ' interchangeable as far as this code shows.
            Admin_SendAll(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: AgentALL: ", Response.Agent.Name)

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "ACD Management"



    Private Sub Response_ACDs()
        Try

            Dim acds = Get_ACD_Dict()
            ' A Nothing result is logged as an error and no message is sent, so the requester gets
            ' no reply at all in this case.
            If acds IsNot Nothing Then
                Dim Response As New MSG_ACDs()
                With Response
                    .ACDs = acds
                    ' Both configuration maps reuse the ACD dictionary's keys. For example, ACDs
                    ' keyed 3 and 7 give e-mail and fax maps keyed 3 and 7. An entry whose Value
                    ' is Nothing throws here, and then nothing is sent.
                    .EMailConfigurations = acds.ToDictionary(Function(k) k.Key, Function(v) v.Value.EMail_Configuration)
                    .FaxConfigurations = acds.ToDictionary(Function(k) k.Key, Function(v) v.Value.Fax_Configuration)
                End With

                SendMessage(Response)


                AdminTrace.Verbose(TraceHead, "RESPONSE: ACDs: ", Response.ACDs.Count)
            Else
                AdminTrace.Error(TraceHead, "RESPONSE: ACDs is nothing.")
            End If

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub
    Private Sub Response_ACD(skillID As Integer)
        Try

            Dim acd = GetACD(skillID)
            ' As with the full list, a missing ACD is logged and no reply is sent.
            If acd IsNot Nothing Then
                Dim Response As New MSG_ACD() With {.ACD = acd,
                                                    .EmailConfiguration = acd.EMail_Configuration,
                                                    .FaxConfiguration = acd.Fax_Configuration}

                SendMessage(Response)

                AdminTrace.Verbose(TraceHead, "RESPONSE: ACD: ", Response.ACD.Name)
            Else
                AdminTrace.Error(TraceHead, "RESPONSE: ACD is nothing.")
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub


#End Region

#Region "Campaign Management"


    Private Sub Response_Campaigns()
        Try
            Dim Response As New MSG_Campaign_Dict()

            Response.Campaigns = Get_Campaign_Dict(False)

            SendMessage(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: AllCampaigns: ", Response.Campaigns.Count)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Shared, so it has no TraceHead or instance connection. It fans the same campaign dictionary
    ''' out to the admin, wallboard and agent send-all helpers in that order, and uses the trace
    ''' overloads without a head.
    ''' </summary>
    Public Shared Sub Response_Campaigns_ALL()
        Try
            Dim Response As New MSG_Campaign_Dict()


            Response.Campaigns = Get_Campaign_Dict(False)


            Admin_SendAll(Response)
            Wallboard_SendAll(Response)
            Agent_SendAll(Response)

            AdminTrace.Verbose("RESPONSE: AllCampaignsALL: ", Response.Campaigns.Count)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Sends the campaign exactly as passed in, without reloading it from AllCampaigns, to the same
    ''' three groups as Response_Campaigns_ALL.
    ''' </summary>
    Public Shared Sub Response_Campaign_ALL(campaign As Struct_Campaign)
        Try
            Dim Response As New MSG_Campaign()

            Response.Campaign = campaign

            Admin_SendAll(Response)
            Wallboard_SendAll(Response)
            Agent_SendAll(Response)

            AdminTrace.Verbose("RESPONSE: AllCampaignALL: ")

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tests a campaign's ODBC settings as submitted, before they are saved. It does this by
    ''' applying them to the live campaign object for the duration of the test and restoring the
    ''' previous values afterwards. The reply always echoes the submitted Campaign.
    ''' </summary>
    Public Sub CheckDBConnect(Campaign As Struct_Campaign)
        Dim campObj As Campaign = Nothing
        Dim campV2 As Struct_Campaign = Nothing
        Try
            ' If this lookup throws, campV2 is still Nothing. Finally then restores nothing, and
            ' the Catch sends a failure reply.
            campObj = AllCampaigns(Campaign.ID)
            ' A copy, as campObj.Update below writes into campObj itself.
            campV2 = New Struct_Campaign
            campV2.Update(campObj)
            ' ManualOpen is set on the snapshot explicitly, next to what Update copies, so it is
            ' part of what Finally writes back.
            campV2.ManualOpen = campObj.ManualOpen
            ' From here on, campObj carries the submitted settings, so the contact manager below
            ' connects using them rather than the stored ones.
            campObj.Update(Campaign)
            ' Using disposes the manager, closing its work, before Finally rewrites campObj with
            ' the snapshot.
            Using cm = New ODBCContactManager(campObj)
                If cm.ConnectionIsOpen Then
                    'Make a connection attempt to get a contact.
                    'Then return a result depending on what we get back.
                    Dim TestContact = cm.GetTestContact

                    ' Three outcomes are reported. A connection that did not open gives False. An
                    ' open connection with no test contact gives UseDefault. A contact gives True
                    ' and is returned as Customer.
                    If TestContact Is Nothing Then
                        Dim Response As New MSG_ODBCSourceCheckConnect With {.Success = TriState.UseDefault, .Campaign = Campaign}
                        SendMessage(Response)
                    Else
                        Dim Response As New MSG_ODBCSourceCheckConnect With {.Success = TriState.True, .Customer = TestContact, .Campaign = Campaign}
                        SendMessage(Response)
                    End If
                Else
                    Dim Response As New MSG_ODBCSourceCheckConnect With {.Success = TriState.False, .Campaign = Campaign}
                    SendMessage(Response)
                End If
            End Using
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
            ' The exception text travels back in ErrorMessage with Success False, so the client
            ' can tell a thrown error from a plain failed connection.
            SendMessage(New MSG_ODBCSourceCheckConnect With {.Success = TriState.False, .ErrorMessage = ex.Message, .Campaign = Campaign})
        Finally
            ' The restore runs on success and on failure alike. It is skipped only when the
            ' failure came before the snapshot was created.
            If campV2 IsNot Nothing Then campObj.Update(campV2)
        End Try


    End Sub
    Private Sub Response_ODBCSources(Campaign As Struct_Campaign)
        Try
            ' The message is sent even if the helper returns Nothing; the log then reports a count
            ' of 0.
            Dim Response As New MSG_All_ODBCDataSources With {.ODBCDataSources = Get_All_ODBCSources(Campaign)}
            SendMessage(Response)


            If Response.ODBCDataSources IsNot Nothing Then
                AdminTrace.Verbose(TraceHead, "RESPONSE: AllODBCDataSources: ", Response.ODBCDataSources.Count)
            Else
                AdminTrace.Verbose(TraceHead, "RESPONSE: AllODBCDataSources: 0")
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub
    Private Sub Response_ODBCSourceTables(DataSource As String, Campaign As Struct_Campaign)

        Dim Response As MSG_All_ODBCDataSourceTables
        Dim tables As Dictionary(Of String, String)

        Try
            Response = New MSG_All_ODBCDataSourceTables()
            ' Views are merged into the table dictionary, with each view name used as both key and
            ' value.
            tables = Get_All_ODBCSource_Tables(DataSource, Campaign)

            For Each view As String In Get_All_ODBCSource_Views(DataSource, Campaign).Values
                ' Dictionary.Add throws when a view name is already a key. The whole reply is then
                ' abandoned and only the error is logged.
                tables.Add(view, view)
            Next
            Response.ODBCDataSource = DataSource
            Response.ODBCDataTables = tables

            SendMessage(Response)

            If Response.ODBCDataTables IsNot Nothing Then
                AdminTrace.Verbose(TraceHead, "RESPONSE: AllODBCDataSourceTabless: ", Response.ODBCDataTables.Count)
            Else
                AdminTrace.Verbose(TraceHead, "RESPONSE: AllODBCDataSourceTabless: 0")
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub
    Private Sub Response_ODBCSourceTableFields(DataSource As String, Table As String, Campaign As Struct_Campaign)

        Try
            ' The reply echoes DataSource and Table, so the client can match the field list to
            ' what it asked for.
            Dim Response As New MSG_All_ODBCDataSourceTableFields() With {.ODBCDataSource = DataSource,
                                                                           .ODBCDataTable = Table,
                                                                           .ODBCDataTableFields = Get_All_ODBCSource_Table_Fields(DataSource, Table, Campaign)}
            SendMessage(Response)


            If Response.ODBCDataTableFields IsNot Nothing Then
                AdminTrace.Verbose(TraceHead, "RESPONSE: AllODBCDataSourceTableFields: ", Response.ODBCDataTableFields.Count)
            Else
                AdminTrace.Verbose(TraceHead, "RESPONSE: AllODBCDataSourceTableFields: 0")
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub


#End Region


#Region "Crystal Reports"
    Public Sub Response_CrystalReports()
        'This call will get the names and descriptions of all reports in the reports folder.
        'The report data will be filled later.
        Try
            Dim Response As New MSG_CrystalReports With {
                                .Reports = CrystalReportAdminTasks.Get_CrystalReports()
                            }
            SendMessage(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_Reports")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub
    Public Sub Response_CrystalReports_ALL()
        'This call will get the names and descriptions of all reports in the reports folder.
        'The report data will be filled later.
        Try

            Dim Response As New MSG_CrystalReports With {
                                .Reports = CrystalReportAdminTasks.Get_CrystalReports()
                            }
            ' Same report list as Response_CrystalReports, but handed to SendAll instead of
            ' SendMessage.
            SendAll(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_Reports")

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)

        End Try
    End Sub

    Public Sub Response_ReportDesigns()
        Try
            ' Get_ReportDesigns is read as a member with no arguments, and
            ' Response_ReportDesigns_ALL sends the same result to Admin_SendAll.
            Dim Response As New MSG_ReportDesigns() With {.Designs = ReportDesignAdminTasks.Get_ReportDesigns}

            SendMessage(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_ReportDesigns")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub
    Public Sub Response_ReportDesign(DesignID As Integer)
        Try
            ' Only the one design looked up by DesignID is sent; any failure of that lookup lands
            ' in the Catch.
            Dim Response As New MSG_ReportDesign() With {.Design = ReportDesignAdminTasks.Get_ReportDesign(DesignID)}
            SendMessage(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_ReportDesigns")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub Response_ReportDesigns_ALL()
        Try
            Dim Response As New MSG_ReportDesigns() With {.Designs = ReportDesignAdminTasks.Get_ReportDesigns}
            Admin_SendAll(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_ReportDesigns")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub Response_Reports_ALL()
        Try
            ' Reports come from the AllReports collection converted with ToReportList.
            ' Response_Reports sends the same conversion to SendMessage.
            Dim Response As New MSG_Reports With {
                                .Reports = ReportAdminTasks.AllReports.ToReportList
                            }
            Admin_SendAll(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_Reports")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub Response_Reports()
        Try
            Dim Response As New MSG_Reports With {
                                .Reports = ReportAdminTasks.AllReports.ToReportList
                            }
            SendMessage(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_Reports")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub Response_Report(ID As Integer)
        Try
            ' AllReports is indexed by the ID argument directly; whatever that indexer does for an
            ' unknown ID decides whether a reply goes out.
            Dim Response As New MSG_Report With {
                                .Report = ReportAdminTasks.AllReports(ID)
                            }
            SendMessage(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_Reports")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "WallBoard"

    ''' <summary>
    ''' Displays are supplied by the caller and sent unchanged; this method loads nothing itself.
    ''' </summary>
    Private Sub Response_WallboardDisplays(Displays As List(Of Struct_WallboardDisplayConfiguration))
        Try
            Dim Response As New MSG_Wallboard_Displays With {
                .WallboardDisplays = Displays
            }
            SendMessage(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_All_Wallboard_Displays")

        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Private Sub Response_WallboardDisplays_ALL(Displays As List(Of Struct_WallboardDisplayConfiguration))
        Try

            Dim Response As New MSG_Wallboard_Displays With {
                                .WallboardDisplays = Displays
                            }
            ' Same message as Response_WallboardDisplays, handed to Admin_SendAll instead.
            Admin_SendAll(Response)
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_All_Wallboard_Displays")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like the display methods, the configurations are taken from the caller and sent as given.
    ''' </summary>
    Private Sub Response_WallboardConfigurations(Configurations As List(Of Struct_WallboardConfiguration))
        Try
            SendMessage(New MSG_Wallboard_Configurations() With {.WallboardConfigurations = Configurations})
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_All_Wallboard_Configurations")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub
    Private Sub Response_WallboardConfigurations_All(Configurations As List(Of Struct_WallboardConfiguration))
        Try
            Admin_SendAll(New MSG_Wallboard_Configurations() With {.WallboardConfigurations = Configurations})
            AdminTrace.Verbose(TraceHead, "RESPONSE: MSG_Admin_Get_All_Wallboard_Configurations")
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#End Region

#Region "Disconnect"

    ''' <summary>
    ''' Removes this connection from the shared LoggedinAdmins collection by its ID.
    ''' </summary>
    Private Sub RemoveAdminFromLists()
        'Clean up!
        Try
            Dim removed As Administration = Nothing
            ' Only a successful removal is logged, so a second call for an ID that is already gone
            ' writes nothing.
            If AdministrationAdminTasks.LoggedinAdmins.TryRemove(ID, removed) Then
                AdminTrace.Info(TraceHead, "Remove Admin ", Name)
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, ex)
        End Try
    End Sub


#End Region

End Class
