' Requeues e-mails and faxes left as *.msg files in the server's mail and fax store folders into
' the ticket store. TransferEMailsToTicketStore first checks the monitoring login for the active
' database type and gathers files from both folders. It then configures the matching service
' provider. For each file it reads the protobuf metadata, loads the MIME message through
' EMailBase, builds a conversation and hands both to MailFaxService.Add. A successful import
' deletes the file, and a non-positive ID renames it with a .FAILED suffix. Form must be assigned
' before the transfer runs, because progress and status are written to it.
Imports System.Data.SqlClient
Imports System.Diagnostics.CodeAnalysis
Imports System.IO

Imports VellaTo
Imports VellaTo.GeneralDefinitions

Imports Microsoft.Extensions.DependencyInjection

Imports OEMSettings.ProjectSpecifics

Imports ProtoBuf

Imports wellevex.Serializer

Module EMailUpdate
    Public Form As ServerWizardForm

    ''' <summary>
    ''' Returns the first MailStore directory from ServerConfiguration that exists, and a NULL
    ''' column stands for the default folder under CommonApplicationData. Rows whose folder is
    ''' missing are skipped. No rows, no existing folder or any database error all end in the
    ''' default path, even if that folder does not exist.
    ''' </summary>
    Private Function GetMailStorePath() As String
        Try
            Using cn As New SqlConnection(General.SQLConnectionString(False))
                cn.Open()
                Using cmd As New SqlCommand
                    cmd.Connection = cn
                    Dim strSQL As String = "Select * from ServerConfiguration"

                    cmd.CommandText = strSQL
                    Dim drRow As SqlDataReader = cmd.ExecuteReader
                    While drRow.Read

                        Dim strMailStore As String = If(IsDBNull(drRow("MailStore")), Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\Server\Mail", CStr(drRow("MailStore")))

                        If My.Computer.FileSystem.DirectoryExists(strMailStore) Then
                            Return strMailStore
                        End If

                    End While
                End Using
            End Using
        Catch ex As Exception
            General.WriteInfo(ex.ToString())
        End Try
        Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\Server\Mail"
    End Function

    ''' <summary>
    ''' Same lookup as GetMailStorePath, but on the FaxStore column with the Server\Fax default.
    ''' </summary>
    Private Function GetFaxStorePath() As String
        Try
            Using cn As New SqlConnection(General.SQLConnectionString(False))
                cn.Open()
                Using cmd As New SqlCommand
                    cmd.Connection = cn
                    Dim strSQL As String = "Select * from ServerConfiguration"

                    cmd.CommandText = strSQL
                    Dim drRow As SqlDataReader = cmd.ExecuteReader
                    While drRow.Read

                        Dim strFaxStore As String = If(IsDBNull(drRow("FaxStore")), Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\Server\Fax", CStr(drRow("FaxStore")))

                        If My.Computer.FileSystem.DirectoryExists(strFaxStore) Then
                            Return strFaxStore
                        End If

                    End While
                End Using
            End Using
        Catch ex As Exception
            General.WriteInfo(ex.ToString())
        End Try
        Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\Server\Fax"
    End Function

    Public Sub TransferEMailsToTicketStore()
        Try
            ' AndAlso limits each login check to its own database type, and any other database
            ' type skips the whole transfer.
            If (DatabaseTypes.DatabaseType = VellaTo.DatabaseType.MsSql AndAlso
                General.CheckMsSqlMonitoringLogin()) Or
               (DatabaseTypes.DatabaseType = VellaTo.DatabaseType.postgreSQL AndAlso
                General.CheckPostgreSQLMonitoringUserLogin()) Then
                Form.WriteToStateWithClear("Requeue stored mails")
                Dim FilesToProcess As New List(Of FileSystemInfo)
                Try
                    ' A missing or unreadable folder only loses its own files, and the fax folder
                    ' is still scanned.
                    FilesToProcess.AddRange(New DirectoryInfo(GetMailStorePath).GetFileSystemInfos("*.msg").ToList)
                Catch ex As Exception
                    ' contain the error message to the initial given storeage path and accept it
                End Try
                Try
                    FilesToProcess.AddRange(New DirectoryInfo(GetFaxStorePath).GetFileSystemInfos("*.msg").ToList)
                Catch ex As Exception
                    ' contain the error message to the initial given storeage path and accept it
                End Try
                ' The service provider for the chosen database must be configured here, before
                ' GetService is called for each file below.
                If DatabaseTypes.DatabaseType = VellaTo.DatabaseType.MsSql Then
                    Helpers.ConfigureMsSqlMonitoringService(False)
                ElseIf DatabaseTypes.DatabaseType = VellaTo.DatabaseType.postgreSQL Then
                    ' Connects as a fixed ticket user to the database and host taken from the
                    ' monitoring setup data.
                    Dim connectionstring = $"Database=""{General.monitoringPostgreServerSetupData.Database}"";Host=""{General.monitoringPostgreServerSetupData.Server}"";Username=""myContactCenterTicket"";Password='<PASSWORD>'"
                    Helpers.ConfigurePostgreSqlMonitoringServices(connectionstring)
                End If

                ' Counted before each file is handled, so with 3 files the bar moves to 1, 2 and 3
                ' against a maximum of 3.
                Dim msgprocessed = 0
                Form.InvokeIfRequired(Sub()
                                          Form.CommandsCountProgressbar.Properties.Maximum = FilesToProcess.Count
                                          Form.CommandsCountProgressbar.Properties.Minimum = 0
                                          Form.CommandsCountProgressbar.Position = 0
                                      End Sub)
                For Each objFile As FileSystemInfo In FilesToProcess
                    ' Per-file handler: an error on one file is logged and the loop moves on,
                    ' leaving that file for a later run.
                    Try
                        msgprocessed += 1
                        Form.InvokeIfRequired(Sub() Form.CommandsCountProgressbar.Position = msgprocessed)


                        Dim MailFile As String = objFile.FullName

                        Form.WriteToStateWithClear(String.Format("Requeue E-mail No. {0} from {1}.", msgprocessed, FilesToProcess.Count))

                        ' Read the message from file.
                        Dim objMessage As MessageWithMetadata = LoadMessageWithMetaData(MailFile)

                        Dim objMail As New EMailBase With {
                                    .MessagePath = MailFile
                                }

                        Dim MailFaxService As wellevex.Tickets.MailFaxService
                        If DatabaseTypes.DatabaseType = VellaTo.DatabaseType.MsSql Then
                            MailFaxService = Helpers._serviceProviderMsSqlMonitoring.GetService(Of wellevex.Tickets.MailFaxService)()
                        ElseIf DatabaseTypes.DatabaseType = VellaTo.DatabaseType.postgreSQL Then
                            MailFaxService = Helpers._serviceProviderPostgreSqlMonitoring.GetService(Of wellevex.Tickets.MailFaxService)()
                        Else
                            MailFaxService = Nothing
                        End If
                        Try
                            ' Mime-Message laden
                            Dim Message = objMail.LoadMessage()

                            Dim ticket As New Struct_Conversation With {.ID = objMail.GUID, .ConversationType = objMessage.ContactType}

                            ticket.ACD = New Struct_ACD With {
                                .ID = objMessage.SkillID
                            }
                            ticket.Language = Nothing
                            ' The stored start time fills both time arguments. If Add throws, the
                            ' catch below logs only the message and the file stays for the next
                            ' run.
                            Dim NewID As Integer = MailFaxService.Add(ticket, Message, Nothing, objMessage.StartTime, objMessage.StartTime)

                            ' Wenn Ticket erfolgreich importiert, kann E-mail aus myContactCenterServer-Warteschlange entfernt werden.
                            If NewID > 0 Then
                                objFile.Delete()
                            Else
                                ' The new .FAILED extension keeps the file out of later *.msg
                                ' scans, so a failed import is not retried.
                                File.Move(objFile.FullName, objFile.FullName & ".FAILED")
                            End If


                        Catch exMailException As Exception
                            General.WriteInfo(exMailException.Message)
                        End Try
                    Catch ex As System.IO.IOException
                        General.WriteInfo(ex.Message)
                    Catch ex As System.UnauthorizedAccessException
                        General.WriteInfo(ex.Message)
                    Catch ex As System.Security.SecurityException
                        General.WriteInfo(ex.Message)
                    Catch ex As Exception
                        General.WriteInfo(ex.ToString())
                    End Try
                Next
            End If
        Catch ex As System.IO.IOException
            General.WriteInfo(ex.Message)
        Catch ex As System.UnauthorizedAccessException
            General.WriteInfo(ex.Message)
        Catch ex As System.Security.SecurityException
            General.WriteInfo(ex.Message)
        Catch ex As Exception
            General.WriteInfo(ex.ToString())
        End Try


    End Sub

    ''' <summary>
    ''' Throws on a missing or unreadable file, and the caller relies on its per-file catch to
    ''' handle that.
    ''' </summary>
    Private Function LoadMessageWithMetaData(MessageLocation As String) As MessageWithMetadata
        Dim MessageBytes As Byte() = File.ReadAllBytes(MessageLocation)
        Return ProtoBufSerializer.Deserialize(Of MessageWithMetadata)(MessageBytes)
    End Function
End Module
